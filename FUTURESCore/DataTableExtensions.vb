Imports System.Runtime.CompilerServices

''' <summary>
''' Module of useful methods working on DataTables
''' </summary>
Public Module DataTableExtensions

    ''' <summary>
    ''' Gets a single column as List
    ''' </summary>
    <Extension>
    Public Function GetColumnDataAsList(Of T)(ByVal dt As DataTable, ByVal columnName As String) As List(Of T)
        ' Field(Of T) returns Nothing for DBNull when T is a reference or Nullable type. For a
        ' non-nullable value type T it throws.
        Return dt.AsEnumerable().Select(Function(r) r.Field(Of T)(columnName)).ToList
    End Function
    ''' <summary>
    ''' Gets a single column as List
    ''' </summary>
    <Extension>
    Public Function GetColumnDataAsList(Of T)(ByVal dt As DataTable, ByVal columnIndex As Integer) As List(Of T)
        Return dt.AsEnumerable().Select(Function(r) r.Field(Of T)(columnIndex)).ToList
    End Function

    ''' <summary>
    ''' gets a single column as an array
    ''' </summary>
    <Extension>
    Public Function GetColumnDataAsArray(Of T)(ByVal dt As DataTable, ByVal columnName As String) As T()
        Return dt.AsEnumerable().Select(Function(r) r.Field(Of T)(columnName)).ToArray ' Arguably List is a more natural type than array for a generic method return type.
    End Function

    ''' <summary>
    ''' gets a single column as an array of Strings
    ''' </summary>
    <Extension>
    Public Function GetColumnDataAsArrayOfString(ByVal dt As DataTable, ByVal columnName As String) As String()
        'this one returns any nulls as ""
        Return dt.AsEnumerable().Select(Function(r) If(r.IsNull(columnName), "", r(columnName).ToString)).ToArray
    End Function
    ''' <summary>
    ''' gets a single column as an array
    ''' </summary>
    <Extension>
    Public Function GetColumnDataAsArray(Of T)(ByVal dt As DataTable, ByVal columnIndex As Integer) As T()
        Return dt.AsEnumerable().Select(Function(r) r.Field(Of T)(columnIndex)).ToArray ' Arguably List is a more natural type than array for a generic method return type.
    End Function

    ''' <summary>
    ''' Returns true if there are case sensitive duplicates in the specified column
    ''' </summary>
    <Extension>
    Public Function IsCaseSensitiveDuplicatePresent(ByVal dt As DataTable, ByVal columnName As String) As Boolean
        Dim ColumnNumber As Integer

        ' A missing name gives -1, which is turned into an explicit error here rather than
        ' reaching the index overload.
        ColumnNumber = GetColumnIndexFromColumnName(dt, columnName)
        If ColumnNumber = -1 Then Throw New FUTUREException("Could Not find column '" & columnName & "'.")
        Return IsCaseSensitiveDuplicatePresent(dt, ColumnNumber)
    End Function

    ''' <summary>
    ''' Returns true if there are case sensitive duplicates in the specified column
    ''' </summary>
    <Extension>
    Public Function IsCaseSensitiveDuplicatePresent(ByVal dt As DataTable, ByVal columnIndex As Integer) As Boolean
        Dim NumberOfUniqueItemsCaseSensitive As Integer
        Dim NumberOfUniqueItemsCaseInSensitive As Integer
        ' Only String columns are accepted. Any other type throws.
        If dt.Columns(columnIndex).DataType IsNot GetType(String) Then _
            Throw New NotImplementedException("The specified column does not contain a String type.")
        ' This is true only when values differ by case alone. "Abc" and "ABC" give 2 ordinal
        ' distinct values but 1 case-insensitive, so it returns True. "Abc" twice gives 1 and 1,
        ' so it returns False. Nulls count as one value in both.
        NumberOfUniqueItemsCaseSensitive = dt.AsEnumerable().Select(Function(r) r.Field(Of String)(columnIndex)). _
                                           Distinct(StringComparer.Ordinal).Count
        NumberOfUniqueItemsCaseInSensitive = dt.AsEnumerable().Select(Function(r) r.Field(Of String)(columnIndex)). _
                                           Distinct(StringComparer.OrdinalIgnoreCase).Count
        If NumberOfUniqueItemsCaseSensitive = NumberOfUniqueItemsCaseInSensitive Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' gets the index value of a column based on its name. Returns -1 if the column is not found.
    ''' </summary>
    <Extension>
    Public Function GetColumnIndexFromColumnName(dt As DataTable, columnName As String) As Integer
        ' The column collection returns Nothing for an unknown name, which is mapped to -1.
        If dt.Columns(columnName) Is Nothing Then Return -1
        Return dt.Columns(columnName).Ordinal
    End Function

    ''' <summary>
    ''' Converts a Column of OAdates to Dates
    ''' </summary>
    ''' <param name="dateColumnIndex">The index of the Column which contains the dates</param>
    <Extension>
    Public Sub ConvertColumnOADateToDate(dt As DataTable, dateColumnIndex As Integer)
        Dim col As DataColumn = dt.Columns(dateColumnIndex)
        Dim od As String = col.ColumnName
        ' A column that is already DateTime is left unchanged.
        If col.DataType IsNot GetType(DateTime) Then
            ' Column names must be unique, so the old column is renamed first to free its name for
            ' the new one.
            col.ColumnName = "ColumnForRemoval"
            Dim newCol = dt.Columns.Add(od, GetType(DateTime))
            Dim newColIndex = newCol.Ordinal

            For Each row As DataRow In dt.Rows
                ' The new column is appended at the end, so dateColumnIndex still addresses the
                ' old values.
                row(newColIndex) = ConvertOADateToDate(row(dateColumnIndex), #1/1/1900#)
            Next
            dt.Columns.Remove(col)
            ' This restores the original position after the old column is removed.
            newCol.SetOrdinal(dateColumnIndex)
        End If
    End Sub
    ''' <summary>
    ''' Converts a Column of OAdates to Dates
    ''' </summary>
    <Extension>
    Public Sub ConvertColumnOADateToDate(dt As DataTable, dateColumnName As String)
        Dim dateColumnIndex As Integer
        dateColumnIndex = GetColumnIndexFromColumnName(dt, dateColumnName)
        ConvertColumnOADateToDate(dt, dateColumnIndex)
    End Sub

    <Extension>
    Public Sub TryRemoveColumn(dt As DataTable, columnName As String)
        If dt.Columns.Contains(columnName) = False Then Exit Sub
        ' A column that can't be removed, for example one used by a constraint or relation, is
        ' left in place without an error.
        If dt.Columns.CanRemove(dt.Columns(columnName)) = False Then
            Exit Sub
        End If
        dt.Columns.Remove(columnName)
    End Sub
    <Extension>
    Public Function TryGetColumn(dt As DataTable, columnName As String) As DataColumn
        If dt.Columns.Contains(columnName) Then
            Return dt.Columns(columnName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' gets a 2D array of the DataTable
    ''' </summary>
    <Extension>
    Public Function To2DArray(dt As DataTable, Optional includeColumnNamesAsFirstRow As Boolean = False) As Object(,)
        ' With the header row, 3 rows and 2 columns give a 4 x 2 array whose row 0 holds the
        ' names.
        Dim ra(dt.Rows.Count + (If(includeColumnNamesAsFirstRow, 1, 0)) - 1, dt.Columns.Count - 1) As Object
        Dim row, column, startAtRow As Integer
        startAtRow = If(includeColumnNamesAsFirstRow, 1, 0)
        If includeColumnNamesAsFirstRow Then
            For column = 0 To dt.Columns.Count - 1
                ra(0, column) = dt.Columns(column).ColumnName
            Next
        End If
        For row = 0 To dt.Rows.Count - 1
            For column = 0 To dt.Columns.Count - 1
                ra(row + startAtRow, column) = dt.Rows(row)(column)
            Next
        Next
        Return ra
    End Function

    ''' <summary>
    ''' Transposes the specified source table
    ''' </summary>
    ''' <param name="DisplayColumnHeadersAsFirstColumn">Inserts the old column headers as the first column</param>
    ''' <param name="ColumnNameForOldColumnHeaders">Column name of the first column which contains the old column headers</param>
    ''' <param name="ColumnSourceForNewHeader">Index of the column which contains the new column headers</param>
    ''' <returns>The transposed DataTable</returns>
    <Extension>
    Public Function Transpose(sourceTable As DataTable, DisplayColumnHeadersAsFirstColumn As Boolean, ColumnNameForOldColumnHeaders As String, ColumnSourceForNewHeader As Integer) As DataTable
        Dim newTable As DataTable = New DataTable(sourceTable.TableName)
        Dim totalRows As Integer
        Dim Row, Column As Integer
        Dim newRow As DataRow
        Dim InitialInsertionIndex, SecondaryInsertionIndex, InitialRowIndex As Integer

        ' An index past the last column is treated like any negative value: no header column, and
        ' the row numbers become names.
        If ColumnSourceForNewHeader >= sourceTable.Columns.Count Then ColumnSourceForNewHeader = -1
        'Create new columns
        If DisplayColumnHeadersAsFirstColumn Then newTable.Columns.Add(ColumnNameForOldColumnHeaders)
        For Row = 0 To sourceTable.Rows.Count - 1
            ' A header value that is already a column name falls back to the row number as the
            ' name.
            If (ColumnSourceForNewHeader > -1) AndAlso (newTable.Columns.Contains(CStr(sourceTable.Rows(Row)(ColumnSourceForNewHeader))) = False) Then
                newTable.Columns.Add(CStr(sourceTable.Rows(Row)(ColumnSourceForNewHeader)))
            Else
                newTable.Columns.Add(CStr(Row))
            End If
        Next
        If ColumnSourceForNewHeader > -1 Then
            ' The header column itself becomes no row. With 3 columns and header index 0, 2 rows
            ' are made.
            totalRows = sourceTable.Columns.Count - 1
        Else totalRows = sourceTable.Columns.Count
        End If

        For Column = 1 To totalRows
            newRow = newTable.NewRow
            newTable.Rows.Add(newRow)
        Next

        If DisplayColumnHeadersAsFirstColumn Then
            For Column = 0 To sourceTable.Columns.Count - 1
                If Column = ColumnSourceForNewHeader Then
                    'don't do anything
                Else
                    ' Columns after the header column move up one row to close the gap. Source
                    ' column 2 goes to new row 1.
                    If (ColumnSourceForNewHeader >= 0) AndAlso (Column > ColumnSourceForNewHeader) Then
                        InitialRowIndex = -1
                    Else InitialRowIndex = 0
                    End If
                    newTable.Rows(Column + InitialRowIndex)(0) = sourceTable.Columns(Column).ColumnName
                End If
            Next
        End If
        ' When the old headers fill column 0, row data starts at column 1.
        If DisplayColumnHeadersAsFirstColumn Then SecondaryInsertionIndex = 1 Else SecondaryInsertionIndex = 0
        For Row = 0 To sourceTable.Rows.Count - 1
            For Column = 0 To sourceTable.Columns.Count - 1
                If Column = ColumnSourceForNewHeader Then
                    'don't do anything
                Else
                    If (ColumnSourceForNewHeader >= 0) AndAlso (Column > ColumnSourceForNewHeader) Then
                        InitialRowIndex = -1
                    Else InitialRowIndex = 0
                    End If
                    newTable.Rows(Column + InitialRowIndex)(Row + SecondaryInsertionIndex) = sourceTable.Rows(Row)(Column)
                End If
            Next
        Next
        Return newTable
    End Function

    ''' <summary>
    ''' Returns all of the column names of the dataTable as a list
    ''' </summary>
    <Extension>
    Public Function GetColumnNames(dt As DataTable) As List(Of String)
        Dim ReturnList As List(Of String) = New List(Of String)
        For Each column As DataColumn In dt.Columns
            ReturnList.Add(column.ColumnName)
        Next
        Return ReturnList
    End Function

End Module
