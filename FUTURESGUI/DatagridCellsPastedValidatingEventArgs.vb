' Event data for pasting into a DataGridView. CellPasteValidatingEventArgs describes one target
' cell and the value to be pasted. A handler can veto that cell through the inherited Cancel or
' set CancelAll. CellsPastedEventArgs carries the list of cells a paste attempted.
Imports System.ComponentModel

Public Class CellPasteValidatingEventArgs
    Inherits CancelEventArgs
    Private _columnIndex As Integer
    Private _rowIndex As Integer
    Private _valueForPasting As Object
    Private _CancelAll As Boolean

    Public Property CancelAll() As Boolean
        Get
            Return _CancelAll
        End Get
        Set(ByVal value As Boolean)
            _CancelAll = value
        End Set
    End Property

    ''' <summary>
    ''' Only the cell's row and column indices are kept, captured when the object is constructed.
    ''' </summary>
    Public Sub New(targetCell As DataGridViewCell, valueForPasting As Object)
        _columnIndex = targetCell.ColumnIndex
        _rowIndex = targetCell.RowIndex
        _valueForPasting = valueForPasting
        ' CancelAll starts false, independent of the inherited Cancel flag.
        _CancelAll = False
    End Sub

    Public ReadOnly Property ColumnIndex() As Integer
        Get
            Return _columnIndex
        End Get
    End Property

    Public ReadOnly Property RowIndex() As Integer
        Get
            Return _rowIndex
        End Get
    End Property

    Public ReadOnly Property ValueForPasting() As Object
        Get
            Return _valueForPasting
        End Get
    End Property
End Class


Public Class CellsPastedEventArgs
    Inherits EventArgs
    Private m_CellsAttempted As List(Of DataGridViewCell)

    Public Sub New()
        ' The list starts empty and the property returns this same instance, so cells added
        ' through CellsAttempted accumulate here.
        m_CellsAttempted = New List(Of DataGridViewCell)()
    End Sub

    Public ReadOnly Property CellsAttempted() As List(Of DataGridViewCell)
        Get
            Return m_CellsAttempted
        End Get
    End Property
End Class
