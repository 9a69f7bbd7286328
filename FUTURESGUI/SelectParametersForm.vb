' Shows a grid dialog where the user chooses which profile variables are included and in what
' order. The constructor fills a DataTable from the shared profile-variable dictionary and gives
' each key found in the supplied list a 1-based position that follows its order in that list;
' other rows get the placeholder position 9999. The grid handlers then renumber the other rows
' whenever Include is toggled or a Position is edited. After the dialog closes, GetIncludedIndices
' reads back the included keys sorted by position.
Imports System.ComponentModel
Imports FUTURES.Core
Public Class SelectParametersForm
    Private dt As DataTable
    ''' <summary>
    ''' Marker position for excluded rows; the handlers hide it, block editing it and keep shifts
    ''' below it.
    ''' </summary>
    Private Const defaultPos As Int32 = 9999
    Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(IncludedIndices As List(Of Int32))
        Me.New()
        With Me.ParametersDGV
            .DoubleBuffered(True)
            .AllowUserToAddRows = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .IsBuiltInContextMenuEnabled = True


            dt = New DataTable
            dt.Columns.Add("Index", GetType(Integer))
            dt.Columns.Add("Include", GetType(Boolean))
            dt.Columns.Add("Position", GetType(Integer))
            dt.Columns.Add("Variable Name", GetType(String))
            dt.Columns.Add("Type", GetType(String))
            dt.Columns.Add("Group", GetType(String))


            dt.Columns("Index").ReadOnly = True
            dt.Columns("Variable Name").ReadOnly = True
            dt.Columns("Type").ReadOnly = True
            dt.Columns("Group").ReadOnly = True

            Dim included As Boolean
            Dim includePos As Int32
            For Each xKVP As KeyValuePair(Of Int32, ResampleDataAndResultsForm.ProfileData.ProfileVarDetails) In ResampleDataAndResultsForm.ProfileData.IndexVarDetailsDictionary
                ' IndexOf gives the zero-based place in the caller's list, so a key at list index
                ' 2 is stored as position 3, and an absent key becomes 9998 + 1 = 9999, which
                ' equals defaultPos.
                includePos = IncludedIndices.IndexOf(xKVP.Key)
                included = includePos > -1
                If includePos = -1 Then includePos = 9998
                dt.Rows.Add({xKVP.Key, included, includePos + 1,
                            xKVP.Value.ConstantVarName,
                            xKVP.Value.VariableType,
                        EnumDescriptorUtilities.GetEnumDescription(xKVP.Value.GroupType)})
            Next
        End With
        ParametersDGV.DataSource = dt
        ParametersDGV.Columns("Include").SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

    Private Sub ParametersDGV_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles ParametersDGV.CellFormatting
        Try
            ' Hides the placeholder by drawing its text in the cell's own background colour, both
            ' normally and when selected.
            If e.ColumnIndex = ParametersDGV.Columns("Position").Index AndAlso
            e.RowIndex > -1 AndAlso
            CInt(e.Value) = defaultPos Then 'hide default position number for non-included items
                With e.CellStyle
                    .ForeColor = .BackColor
                    .SelectionForeColor = .SelectionBackColor
                End With
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub ParametersDGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles ParametersDGV.CellBeginEdit
        Try
            ' Position edits are refused for excluded rows, so they keep the placeholder.
            If e.ColumnIndex = ParametersDGV.Columns("Position").Index AndAlso
            e.RowIndex > -1 AndAlso
            Not CBool(ParametersDGV.Rows(e.RowIndex).Cells("Include").Value) Then 'do not allow positioning for non-included items
                e.Cancel = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ParametersDGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles ParametersDGV.CellValueChanged
        Try
            If e.ColumnIndex = ParametersDGV.Columns("Include").Index AndAlso
            e.RowIndex > -1 Then
                ' Changes are written to the underlying DataRow so that GetIncludedCount and
                ' ShiftPositions, which read the table, see them.
                Dim xRow As DataRow = CType(ParametersDGV.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
                If CBool(xRow("Include")) Then 'newly included item - assign position at end of list
                    ' The row is already flagged when counting, so with 3 rows included, ticking a
                    ' fourth gives count 4 and puts it last.
                    xRow("Position") = GetIncludedCount()
                Else 'newly excluded item - shift positions down
                    ' Excluding the row at position 2 of 4 sets it to 9999, then positions 3..9998
                    ' move down, so 3 and 4 become 2 and 3; the placeholder lies above the default
                    ' upper limit and is not moved.
                    Dim position As Int32 = CInt(xRow("Position"))
                    xRow("Position") = defaultPos
                    ShiftPositions(position + 1, -1)
                End If
                ' Repaints the row so CellFormatting hides or shows the new position.
                ParametersDGV.InvalidateRow(e.RowIndex)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub ParametersDGV_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles ParametersDGV.CellValidating
        Try
            If e.ColumnIndex = ParametersDGV.Columns("Position").Index AndAlso
            e.RowIndex > -1 Then
                Dim orig As Int32 = CInt(ParametersDGV.Item(e.ColumnIndex, e.RowIndex).Value)
                ' Excluded rows hold the placeholder and skip range checking.
                If orig = defaultPos Then Exit Sub 'position entry disabled
                Dim xInteger As Int32
                If Not Int32.TryParse(CStr(e.FormattedValue), xInteger) OrElse
                xInteger < 1 OrElse
                xInteger > GetIncludedCount() Then
                    ' The valid range is 1 to the current included count; cancelling keeps the
                    ' cell in edit mode.
                    EvvezoTaskDialog.ShowWarningMessage(Me, $"Please enter an integer between 1 and {GetIncludedCount()}.", "", "", "")
                    e.Cancel = True
                ElseIf orig > xInteger Then
                    ShiftPositions(xInteger, 1, orig - 1)
                ElseIf orig < xInteger Then
                    ShiftPositions(orig + 1, -1, xInteger)
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Function GetIncludedCount() As Int32
        If dt IsNot Nothing Then
            Dim counter As Int32 = 0
            For Each xRow As DataRow In dt.Rows
                If CBool(xRow("Include")) Then counter += 1
            Next
            Return counter
        Else
            ' -1 signals that the table was never built, which happens when the parameterless
            ' constructor is used.
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Adds shiftIndex to each row whose position lies between startIndex and lastIndex inclusive;
    ''' the default upper bound of 9998 leaves placeholder rows untouched.
    ''' </summary>
    Private Sub ShiftPositions(startIndex As Int32, shiftIndex As Int32, Optional lastIndex As Integer = 9998)
        If dt IsNot Nothing Then
            For Each xRow As DataRow In dt.Rows
                Dim position = CInt(xRow("Position"))
                If position <= lastIndex AndAlso
                position >= startIndex Then
                    xRow("Position") = position + shiftIndex
                End If
            Next
        End If
    End Sub
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            DialogResult = DialogResult.Cancel
            Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub AcceptButton_Click(sender As Object, e As EventArgs) Handles AcceptButton.Click
        Try
            ' Sets DialogResult before closing so the caller can tell acceptance from
            ' cancellation.
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Index values of the included rows in ascending Position order, or Nothing if the
    ''' table was never built.
    ''' </summary>
    Friend Function GetIncludedIndices() As List(Of Int32)
        If dt IsNot Nothing Then
            Dim query As EnumerableRowCollection(Of DataRow)
            query = From xRow As DataRow In dt
                    Where xRow.Field(Of Boolean)("Include")
                    Order By xRow.Field(Of Integer)("Position")
            Return query.Select(Function(xRow) xRow.Field(Of Integer)("Index")).ToList
        End If
        Return Nothing
    End Function
End Class
