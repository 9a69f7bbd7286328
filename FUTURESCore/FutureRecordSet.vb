''' <summary>
''' Gives a DataTable a cursor-style interface: the Move methods shift a row index, EOF and BOF
''' compare that index to the row count, and field objects read a named column of the current row.
''' The nested classes hold a reference back to the record set, so they follow later cursor moves.
''' </summary>
Public Class FutureRecordSet
    Private m_CurrentRowIndex As Integer = 0
    Private m_InternalDataTable As Data.DataTable

    Public Sub New(DataTableToUse As Data.DataTable)
        m_InternalDataTable = DataTableToUse
    End Sub

    Public ReadOnly Property CurrentRowIndex As Integer
        Get
            Return m_CurrentRowIndex
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            Return InternalDataTable.Rows.Count
        End Get
    End Property

    Public Sub MoveFirst()
        m_CurrentRowIndex = 0
    End Sub

    Public Sub MoveLast()
        m_CurrentRowIndex = InternalDataTable.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' There is no bounds check here, so callers loop until EOF turns true, which happens once the
    ''' index passes the last row.
    ''' </summary>
    Public Sub MoveNext()
        m_CurrentRowIndex += 1
    End Sub

    Public Sub MovePrevious()
        m_CurrentRowIndex -= 1
    End Sub

    ''' <summary>
    ''' After Close, InternalDataTable is Nothing, so RecordCount, EOF, BOF and field values can no
    ''' longer be read.
    ''' </summary>
    Public Sub Close()
        If m_InternalDataTable IsNot Nothing Then
            m_InternalDataTable.Dispose()
            m_InternalDataTable = Nothing
        End If
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            ' With 3 rows, EOF is true at index 3 or higher, and an empty table counts as both EOF
            ' and BOF.
            If InternalDataTable.Rows.Count() = 0 Or CurrentRowIndex > InternalDataTable.Rows.Count - 1 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            If InternalDataTable.Rows.Count() = 0 Or CurrentRowIndex < 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property InternalDataTable As System.Data.DataTable
        Get
            Return m_InternalDataTable
        End Get
    End Property

    Public Function Fields(FieldName As String) As RsField
        ' Value is read on demand, so the returned field reflects the row current when it is read,
        ' not when it was created.
        Return New RsField(Me) With {.Name = FieldName}
    End Function

    Public Function Fields() As FutureRSFieldsCollection
        Return m_FieldsCollection
    End Function
    Private m_FieldsCollection As New FutureRSFieldsCollection(Me)

    Public Class RsField
        Public ParentRs As FutureRecordSet
        Public Name As String = ""

        Public Sub New(Parent_Rs As FutureRecordSet)
            Me.ParentRs = Parent_Rs
        End Sub

        Public ReadOnly Property Value As Object
            Get
                Return ParentRs.InternalDataTable.Rows(ParentRs.CurrentRowIndex)(Name)
            End Get
        End Property

    End Class

    Public Class FutureRSFieldsCollection
        Public ParentRs As FutureRecordSet

        Public Sub New(Parent_Rs As FutureRecordSet)
            Me.ParentRs = Parent_Rs
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return ParentRs.InternalDataTable.Columns.Count
            End Get
        End Property
    End Class
End Class
