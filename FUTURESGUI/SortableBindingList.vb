Imports System.ComponentModel

''' <summary>
''' A binding list that a DataGridView can sort by clicking a column header, and that can find an
''' item by the value of one of its properties.
''' </summary>
Public Class SortableBindingList(Of T)
    Inherits BindingList(Of T)

    ''' <summary>
    ''' Sort state reported to the grid through the Core properties below; only ApplySortCore sets
    ''' these, and RemoveSortCore clears just the flag.
    ''' </summary>
    Private m_SortProperty As PropertyDescriptor
    Private m_SortDirection As ListSortDirection
    Private m_IsSorted As Boolean

    Public Sub New(items As IEnumerable(Of T))
        ' ToList copies the items into a new List, so the binding list wraps that copy and later
        ' changes to the caller's collection are not seen.
        MyBase.New(items.ToList)
    End Sub

    ''' <summary> Index of the first item whose property propertyName equals key, or -1. </summary>
    Public Overloads Function Find(propertyName As String, key As Object) As Integer
        ' The name lookup is case-sensitive; propertyName must name a property of T, or FindCore
        ' gets Nothing for prop.
        Return FindCore(TypeDescriptor.GetProperties(GetType(T))(propertyName), key)
    End Function

    Protected Overrides Function FindCore(prop As PropertyDescriptor, key As Object) As Integer
        For i = 0 To Count - 1
            ' Linear scan using the shared Object.Equals, so Nothing matches Nothing and boxed
            ' values compare by type and value: an Integer key 5 matches an Integer property value
            ' 5, but a Long 5 does not.
            If Equals(prop.GetValue(Items(i)), key) Then Return i
        Next
        Return -1
    End Function

    Protected Overrides Sub ApplySortCore(prop As PropertyDescriptor, direction As ListSortDirection)
        ' Descending negates every comparison: comparing 3 with 7 gives a negative result, times
        ' -1 is positive, so 7 sorts before 3.
        Dim sign = If(direction = ListSortDirection.Ascending, 1, -1)
        Dim sorted = Items.ToList
        ' Comparer.Default needs property values that implement IComparable and places Nothing
        ' before any value; List.Sort is not stable, so rows with equal keys may swap.
        sorted.Sort(Function(a, b) sign * Collections.Comparer.Default.Compare(prop.GetValue(a), prop.GetValue(b)))
        ' Items is the inner list, so clearing and refilling it raises no per-item ListChanged
        ' events; the single Reset below replaces them.
        Items.Clear()
        For Each x In sorted
            Items.Add(x)
        Next
        m_SortProperty = prop
        m_SortDirection = direction
        m_IsSorted = True
        ' Reset makes a bound DataGridView re-read every row in the new order.
        OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    Protected Overrides Sub RemoveSortCore()
        ' The items stay in their sorted order; only IsSortedCore changes.
        m_IsSorted = False
    End Sub

    Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property SupportsSearchingCore As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsSortedCore As Boolean
        Get
            Return m_IsSorted
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
        Get
            Return m_SortProperty
        End Get
    End Property

    Protected Overrides ReadOnly Property SortDirectionCore As ListSortDirection
        Get
            Return m_SortDirection
        End Get
    End Property

End Class
