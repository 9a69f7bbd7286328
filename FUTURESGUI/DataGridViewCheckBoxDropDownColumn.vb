''' <summary>
''' Instantiate and use inside a datagridview.  Equivalent to DataGridViewCheckBoxColumn
''' but with DataGridViewCheckBoxDropDownCell cells instead of standard DataGridViewCheckBoxCell
''' </summary>
Public Class DataGridViewCheckBoxDropDownColumn
    Inherits DataGridViewComboBoxColumn

    ''' <summary>
    ''' The column's header and template cells are set to the checkbox drop-down types, so every
    ''' cell added to this column is a DataGridViewCheckBoxDropDownCell, drawn centred.
    ''' </summary>
    Public Sub New()
        HeaderCell = New DataGridViewCheckBoxDropDownHeaderCell()
        CellTemplate = New DataGridViewCheckBoxDropDownCell()
        DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' The item list starts as [UncheckedValue, CheckedValue] at indexes 0 and 1, and both
        ' value setters rely on this order.
        ResetDropDownList()
    End Sub

    ''' <summary>
    ''' The column-specific values are copied onto the clone after MyBase.Clone returns it.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim column = DirectCast(MyBase.Clone(), DataGridViewCheckBoxDropDownColumn)
        column.UncheckedValue = UncheckedValue
        column.CheckedValue = CheckedValue
        column.BackgroundColorOnCheck = BackgroundColorOnCheck
        column.SelectionBackgroundColorOnCheck = SelectionBackgroundColorOnCheck
        Return column
    End Function

    Private Sub ResetDropDownList()
        Items.Clear()
        Items.AddRange(m_UncheckedValue, m_CheckedValue)
    End Sub

    ''' <summary>
    ''' A new Color is Color.Empty, which the cell's Paint treats as no colour override.
    ''' </summary>
    Private _BackgroundColorOnCheck As New Color
    Public Property BackgroundColorOnCheck As Color
        Get
            Return _BackgroundColorOnCheck
        End Get
        Set(ByVal value As Color)
            _BackgroundColorOnCheck = value
        End Set
    End Property

    Private _SelectionBackgroundColorOnCheck As New Color
    Public Property SelectionBackgroundColorOnCheck As Color
        Get
            Return _SelectionBackgroundColorOnCheck
        End Get
        Set(ByVal value As Color)
            _SelectionBackgroundColorOnCheck = value
        End Set
    End Property

#Region "Checked and Unchecked Values"
    ''' <summary>
    ''' These defaults are the two drop-down items, and cells compare their stored values with them
    ''' using Object.Equals.
    ''' </summary>
    Private m_UncheckedValue As [Object] = "<None>"
    Private m_CheckedValue As [Object] = "<Default>"

    Public Property CheckedValue() As Object
        Get
            Return m_CheckedValue
        End Get
        Set(ByVal value As Object)
            ' The old checked value is removed only if it is still at index 1, and the new one is
            ' inserted there. For example, setting "On" turns the items into ["<None>", "On"].
            Dim removeIdx As Integer = 1
            If Object.Equals(Items(removeIdx), m_CheckedValue) Then
                Items.RemoveAt(removeIdx)
            End If
            m_CheckedValue = value
            Items.Insert(removeIdx, m_CheckedValue)
        End Set
    End Property

    Public Property UncheckedValue() As Object
        Get
            Return m_UncheckedValue
        End Get
        Set(ByVal value As Object)
            ' This keeps the unchecked value at index 0, in the same way that CheckedValue keeps
            ' its slot at index 1.
            Dim removeIdx As Integer = 0
            If Object.Equals(Items(removeIdx), m_UncheckedValue) Then
                Items.RemoveAt(removeIdx)
            End If
            m_UncheckedValue = value
            Items.Insert(removeIdx, m_UncheckedValue)
        End Set
    End Property
#End Region
End Class
