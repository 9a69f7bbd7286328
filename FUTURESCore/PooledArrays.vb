Imports System.Buffers

''' <summary>
''' High-performance, zero-allocation array class using rented buffers.
''' </summary>
''' <typeparam name="T">The type of elements stored in the array.</typeparam>
Public Class PooledArray(Of T)
    Implements IDisposable

    Private ReadOnly m_pool As ArrayPool(Of T) = ArrayPool(Of T).Shared
    Private ReadOnly m_length As Integer
    Private m_buffer As T()

    ''' <summary>
    ''' Initializes a new instance of the PooledArray.
    ''' </summary>
    ''' <param name="ubound">The maximum index (size - 1).</param>
    Public Sub New(ByVal ubound As Integer)
        ' A ubound of 0 gives a length of 1, so an instance always has at least one element.
        If ubound < 0 Then Throw New ArgumentOutOfRangeException(NameOf(ubound))

        m_length = ubound + 1
        ' Rent may return a buffer longer than m_length, and its contents are not guaranteed
        ' zeroed. Everything past Length is spare capacity, and elements not yet written may hold
        ' leftover values.
        m_buffer = m_pool.Rent(m_length)
    End Sub

    ''' <summary>
    ''' Gets or sets the element at the specified index.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As T
        Get
            ValidateIndex(index)
            Return m_buffer(index)
        End Get
        Set(value As T)
            ValidateIndex(index)
            m_buffer(index) = value
        End Set
    End Property


    ''' <summary>
    ''' Converts the PooledArray to a List(Of T).
    ''' </summary>
    Public Function ToList() As List(Of T)
        ' Take(Length) drops the spare capacity that Rent may have added beyond the logical
        ' length.
        Return m_buffer.Take(Length).ToList()
    End Function

    ''' <summary>
    ''' Gets the logical length of the array.
    ''' </summary>
    Public ReadOnly Property Length As Integer
        Get
            Return m_length
        End Get
    End Property

    ''' <summary>
    ''' Exposes the underlying buffer (read-only).
    ''' </summary>
    Public ReadOnly Property InternalBuffer As T()
        Get
            ' The returned array can be longer than Length. Only indices 0 to UBound belong to
            ' this instance.
            Return m_buffer
        End Get
    End Property

    ''' <summary>
    ''' Exposes the upper bound of the array. Same as Length - 1.
    ''' </summary>
    Public ReadOnly Property UBound As Integer
        Get
            Return m_length - 1
        End Get
    End Property

    ''' <summary>
    ''' Clears the values in the array
    ''' </summary>
    ''' <param name="startIndex"></param>
    ''' <param name="count"></param>
    Public Sub Clear(ByVal startIndex As Integer, ByVal count As Integer)
        Array.Clear(m_buffer, startIndex, count)
    End Sub
    Public Sub Clear()
        Array.Clear(m_buffer, 0, m_length)
    End Sub

    ''' <summary>
    ''' Copies data to a target PooledArray.
    ''' </summary>
    Public Sub CopyTo(ByVal target As PooledArray(Of T))
        If target Is Nothing Then Throw New ArgumentNullException(NameOf(target))

        ' A longer target is allowed. Its elements from Length onward are left unchanged.
        If Length > target.Length Then
            Throw New ArgumentException("Target array is too small.")
        End If

        Array.Copy(m_buffer, 0, target.m_buffer, 0, Length)
    End Sub

    ''' <summary>
    ''' Clones to another PooledArray.
    ''' </summary>
    Public Function CloneToNewPoolArray() As PooledArray(Of T)
        ' Passing UBound gives the clone the same logical length. The caller owns the clone and
        ' must dispose it.
        Dim clone As New PooledArray(Of T)(UBound)
        Array.Copy(m_buffer, 0, clone.m_buffer, 0, Length)
        Return clone
    End Function

    ''' <summary>
    ''' Disposes the array and returns the buffer to the pool.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Setting m_buffer to Nothing makes repeated Dispose calls a no-op, so a buffer is never
        ' returned to the pool twice.
        If m_buffer IsNot Nothing Then
            m_pool.Return(m_buffer, clearArray:=True)
            m_buffer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Validates an index against the logical length.
    ''' </summary>
    Private Sub ValidateIndex(ByVal index As Integer)
        ' The check uses the logical length, not m_buffer.Length, so the spare tail of a larger
        ' rented buffer cannot be reached through the indexer.
        If index < 0 OrElse index >= m_length Then
            Throw New IndexOutOfRangeException($"Invalid index {index}")
        End If
    End Sub

End Class
''' <summary>
''' High-performance, zero-allocation 2D array using rented buffers, mimicking the API of T(,).
''' </summary>
''' <typeparam name="T">The type of elements stored in the array.</typeparam>
Public Class Pooled2DArray(Of T)
    Implements IDisposable

    Private ReadOnly m_pool As ArrayPool(Of T) = ArrayPool(Of T).Shared
    Private ReadOnly m_rowUBound As Integer
    Private ReadOnly m_colUBound As Integer
    Private ReadOnly m_rows As Integer
    Private ReadOnly m_cols As Integer
    Private m_buffer As T()


    Public Sub New(ByVal rowUBound As Integer, ByVal colUBound As Integer)
        ' If both bounds are negative, only rowUBound is named in the exception.
        If rowUBound < 0 OrElse colUBound < 0 Then
            Throw New ArgumentOutOfRangeException(If(rowUBound < 0, "rowUBound", "colUBound"))
        End If

        m_rowUBound = rowUBound
        m_colUBound = colUBound
        m_rows = rowUBound + 1
        m_cols = colUBound + 1

        ' Elements are stored row-major in one flat buffer. Element (r, c) sits at r * m_cols + c,
        ' so with 3 columns, (2, 1) is at index 7.
        m_buffer = m_pool.Rent(m_rows * m_cols)
    End Sub

    Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As T
        Get
            ValidateIndices(row, col)
            Return m_buffer(row * m_cols + col)
        End Get
        Set(value As T)
            ValidateIndices(row, col)
            m_buffer(row * m_cols + col) = value
        End Set
    End Property

    ''' <summary>
    ''' Creates and returns a new instance of the Pooled2DArray containing only the specified rows, in the order provided, and directly performing bounds and duplicate checks in a single loop for maximum efficiency.
    ''' </summary>
    ''' <param name="keepIndices">A list of row indices to retain in the resulting Pooled2DArray. The order of indices in this list determines the row order in the resulting array.</param>
    ''' <returns>
    ''' A new Pooled2DArray containing only the rows specified in the <paramref name="keepIndices"/> parameter, arranged in the order they appear in the list.
    ''' </returns>
    ''' <exception cref="ArgumentNullException">Thrown if <paramref name="keepIndices"/> is null.</exception>
    ''' <exception cref="ArgumentOutOfRangeException">Thrown if any row index is out of bounds.</exception>
    ''' <exception cref="ArgumentException">Thrown if any row index appears more than once.</exception>
    Public Function FilterRows(ByVal keepIndices As IEnumerable(Of Integer)) As Pooled2DArray(Of T)
        If keepIndices Is Nothing Then Throw New ArgumentNullException(NameOf(keepIndices))

        Dim seenIndices As New HashSet(Of Integer)()
        ' Materialising the sequence enumerates it once and allows lookup by position in the copy
        ' loop.
        Dim keepIndicesList As List(Of Integer) = keepIndices.ToList()

        ' Every index is validated before the result is rented, so bad input throws without
        ' allocating anything.
        For Each index As Integer In keepIndicesList
            If index < 0 OrElse index > m_rowUBound Then
                Throw New ArgumentOutOfRangeException($"Row index {index} is out of bounds.")
            End If

            If Not seenIndices.Add(index) Then
                Throw New ArgumentException($"Duplicate row index detected: {index}")
            End If
        Next

        ' An empty keepIndices gives -1 here, which makes the constructor throw
        ' ArgumentOutOfRangeException.
        Dim newRowUBound As Integer = keepIndicesList.Count - 1
        Dim columnCount As Integer = m_colUBound + 1
        Dim result As New Pooled2DArray(Of T)(newRowUBound, m_colUBound)

        For i As Integer = 0 To newRowUBound
            ' Rows are contiguous in row-major order, so each kept row moves with one block copy
            ' of columnCount elements.
            Dim sourceOffset As Integer = keepIndicesList(i) * columnCount
            Dim targetOffset As Integer = i * columnCount
            Array.Copy(m_buffer, sourceOffset, result.m_buffer, targetOffset, columnCount)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Extracts the values in an entire row and copies them to the 'targetArray'.
    ''' </summary>
    ''' <param name="rowIndex">The index of the row to extract (assumes row-major order).</param>
    ''' <exception cref="ArgumentNullException">Thrown if targetArray is Nothing.</exception>
    ''' <exception cref="ArgumentOutOfRangeException">Thrown if rowIndex is out of bounds.</exception>
    ''' <exception cref="ArgumentException">Thrown if targetArray is too small.</exception>
    Public Sub ExtractRowTo(ByVal rowIndex As Integer, ByVal targetArray As PooledArray(Of T))
        If targetArray Is Nothing Then Throw New ArgumentNullException(NameOf(targetArray))

        If rowIndex < 0 OrElse rowIndex > UBoundRow Then
            Throw New ArgumentOutOfRangeException(NameOf(rowIndex), $"Row index {rowIndex} is out of bounds.")
        End If

        If targetArray.Length < ColumnCount Then
            Throw New ArgumentException("Target array is too small to hold the extracted row.", NameOf(targetArray))
        End If

        Dim offset As Integer = rowIndex * ColumnCount
        ' Only the first ColumnCount elements of the target are written. Any further elements keep
        ' their values.
        Array.Copy(m_buffer, offset, targetArray.InternalBuffer, 0, ColumnCount)
    End Sub

    ''' <summary>
    ''' Extracts the values in an entire row and returns them as PooledArray(Of T).
    ''' </summary>
    ''' <param name="rowIndex">The index of the row to extract (assumes row-major order).</param>
    ''' <returns>PooledArray(Of T) populated with the values from the specified row.</returns>
    ''' <exception cref="ArgumentOutOfRangeException">Thrown if rowIndex is out of bounds.</exception>
    Public Function ExtractRow(ByVal rowIndex As Integer) As PooledArray(Of T)
        If rowIndex < 0 OrElse rowIndex > UBoundRow Then
            Throw New ArgumentOutOfRangeException(NameOf(rowIndex), $"Row index {rowIndex} is out of bounds.")
        End If

        ' Passing UBoundCol gives a length of ColumnCount. The caller owns the returned array and
        ' must dispose it.
        Dim targetArray As New PooledArray(Of T)(UBoundCol)
        Dim offset As Integer = rowIndex * ColumnCount
        Array.Copy(m_buffer, offset, targetArray.InternalBuffer, 0, ColumnCount)
        Return targetArray
    End Function

    ''' <summary>
    ''' Extracts an entire column as a new PooledArray (assumes row-major order).
    ''' </summary>
    Public Function ExtractColumn(ByVal colIndex As Integer) As PooledArray(Of T)
        If colIndex < 0 OrElse colIndex > UBoundCol Then
            Throw New ArgumentOutOfRangeException(NameOf(colIndex), $"Column index {colIndex} is out of bounds.")
        End If

        Dim targetArray As New PooledArray(Of T)(UBoundRow)
        ' Column values are ColumnCount apart in the buffer, so they are copied one at a time
        ' instead of as one block.
        For i As Integer = 0 To UBoundRow
            targetArray(i) = Me(i, colIndex)
        Next

        Return targetArray
    End Function

    ''' <summary>
    ''' Appends the contents of the Pooled2DArray(Of T) to the end of the specified DataTable,
    ''' where each row of the array corresponds to a new row in the DataTable, with column values
    ''' appended in the order they appear in the array row; throws an exception if the column
    ''' counts are incompatible.
    ''' </summary>
    ''' <param name="targetTable">The DataTable to which the array contents will be appended. The table must already have the columns defined,
    ''' and the number of columns must match the array's column count.</param>
    ''' <exception cref="InvalidOperationException">Thrown if the number of columns in the DataTable does not match the number of columns in the Pooled2DArray.</exception>
    Public Sub AppendToDataTable(ByVal targetTable As DataTable)
        ' The column count is checked before any row is added, so a mismatch leaves the table
        ' untouched.
        If targetTable.Columns.Count <> m_cols Then
            Throw New InvalidOperationException("Column count mismatch between DataTable and Pooled2DArray.")
        End If

        For row As Integer = 0 To m_rowUBound
            Dim newRow As DataRow = targetTable.NewRow()
            For col As Integer = 0 To m_colUBound
                newRow(col) = Me(row, col)
            Next
            ' Rows are added one at a time. If a later value assignment throws, the rows already
            ' added stay in the table.
            targetTable.Rows.Add(newRow)
        Next
    End Sub

    Public ReadOnly Property UBoundRow As Integer
        Get
            Return m_rowUBound
        End Get
    End Property

    Public ReadOnly Property UBoundCol As Integer
        Get
            Return m_colUBound
        End Get
    End Property

    Public ReadOnly Property RowCount As Integer
        Get
            Return m_rows
        End Get
    End Property

    Public ReadOnly Property ColumnCount As Integer
        Get
            Return m_cols
        End Get
    End Property

    Public Sub Clear()
        Array.Clear(m_buffer, 0, m_rows * m_cols)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
    ''' <summary>
    ''' With clearArray False, the buffer goes back to the shared pool still holding its values, and
    ''' a later renter may see them.
    ''' </summary>
    Public Sub Dispose(Optional ByVal clearArray As Boolean = True)
        If m_buffer IsNot Nothing Then
            m_pool.Return(m_buffer, clearArray)
            m_buffer = Nothing
        End If
    End Sub

    Private Sub ValidateIndices(ByVal row As Integer, ByVal col As Integer)
        If row < 0 OrElse row > m_rowUBound OrElse col < 0 OrElse col > m_colUBound Then
            Throw New IndexOutOfRangeException($"Invalid index ({row},{col})")
        End If
    End Sub

End Class
