' Stand-in for Syncfusion SfDataGrid (not available here): SfDataGrid is a DataGridView bound through
' DataSource (columns made from the data), with the Syncfusion selection, copy and column-format
' settings mapped onto it. Styles are plain properties.
Imports System.Drawing
Imports System.Windows.Forms
Imports Syncfusion.WinForms.DataGrid.Enums
Imports Syncfusion.WinForms.DataGrid.Interactivity
Imports Syncfusion.WinForms.DataGrid.Styles

Namespace Syncfusion.WinForms.DataGrid.Enums
    Public Enum GridSelectionMode
        None
        [Single]
        Multiple
        Extended
    End Enum
    Public Enum SelectionUnit
        Row
        Cell
        Any
    End Enum
    <Flags>
    Public Enum CopyOptions
        None = 0
        CopyData = 1
        IncludeHeaders = 2
    End Enum
End Namespace

Namespace Syncfusion.WinForms.DataGrid.Styles
    Public Class CheckBoxStyleInfo
        Public Property CheckedBackColor As Color
        Public Property CheckedBorderColor As Color
        Public Property IndeterminateBorderColor As Color
    End Class
    Public Class HyperlinkStyleInfo
        Public Property DefaultLinkColor As Color
    End Class
    Public Class DataGridStyle
        Public Property BorderColor As Color
        Public ReadOnly Property CheckBoxStyle As New CheckBoxStyleInfo
        Public ReadOnly Property HyperlinkStyle As New HyperlinkStyleInfo
    End Class
End Namespace

Namespace Syncfusion.WinForms.DataGrid.Interactivity
    Public Class DataGridClipboardController
        Private ReadOnly m_Grid As SfDataGrid
        Friend Sub New(grid As SfDataGrid)
            m_Grid = grid
        End Sub
        ''' <summary>Copies the selected cells, with the column headers when CopyOption includes them.</summary>
        Public Sub Copy()
            If (m_Grid.CopyOption And CopyOptions.CopyData) = 0 Then Return
            m_Grid.ClipboardCopyMode = If((m_Grid.CopyOption And CopyOptions.IncludeHeaders) <> 0, DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText, DataGridViewClipboardCopyMode.EnableWithoutHeaderText)
            Dim content = m_Grid.GetClipboardContent()
            If content IsNot Nothing Then Clipboard.SetDataObject(content)
        End Sub
    End Class
End Namespace

Namespace Syncfusion.WinForms.DataGrid

    ''' <summary>A grid column by its mapping name; Format is the display format of its values.</summary>
    Public Class GridColumn
        Private ReadOnly m_Formats As Dictionary(Of String, String)
        Private ReadOnly m_Name As String
        Friend Sub New(formats As Dictionary(Of String, String), name As String)
            m_Formats = formats
            m_Name = name
        End Sub
        Public Property Format As String
            Get
                Dim f As String = Nothing
                Return If(m_Formats.TryGetValue(m_Name, f), f, Nothing)
            End Get
            Set(value As String)
                m_Formats(m_Name) = value
            End Set
        End Property
    End Class

    Public Class GridColumns
        Private ReadOnly m_Grid As SfDataGrid
        Friend Sub New(grid As SfDataGrid)
            m_Grid = grid
        End Sub
        Default Public ReadOnly Property Item(mappingName As String) As GridColumn
            Get
                Return New GridColumn(m_Grid.Formats, mappingName)
            End Get
        End Property
    End Class

    Public Class SfDataGrid
        Inherits DataGridView
        Public ReadOnly Property Style As New DataGridStyle
        Public Shadows ReadOnly Property Columns As GridColumns
        Public ReadOnly Property ClipboardController As DataGridClipboardController
        Public Property CopyOption As CopyOptions = CopyOptions.CopyData
        ''' <summary>
        ''' These four settings are only stored and change nothing on the grid. There is no filter
        ''' row, tri-state sorting, group drop area or sort-number display, which SfDataGrid shows
        ''' when they are on.
        ''' </summary>
        Public Property AllowFiltering As Boolean
        Public Property AllowTriStateSorting As Boolean
        Public Property ShowGroupDropArea As Boolean
        Public Property ShowSortNumbers As Boolean
        Private m_Unit As SelectionUnit = SelectionUnit.Row
        Friend ReadOnly Formats As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
            Columns = New GridColumns(Me)
            ClipboardController = New DataGridClipboardController(Me)
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
        End Sub

        ' Formats are kept by column name, so they outlive columns made again on rebinding.
        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            Dim f As String = Nothing
            If e.ColumnIndex >= 0 AndAlso TypeOf e.Value Is IFormattable AndAlso Formats.TryGetValue(MyBase.Columns(e.ColumnIndex).DataPropertyName, f) Then
                e.Value = DirectCast(e.Value, IFormattable).ToString(f, Nothing)
                e.FormattingApplied = True
            End If
            MyBase.OnCellFormatting(e)
        End Sub

        Public Property RecordContextMenu As ContextMenuStrip
            Get
                Return ContextMenuStrip
            End Get
            Set(value As ContextMenuStrip)
                ContextMenuStrip = value
            End Set
        End Property

        Public Property AllowEditing As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        Public Property AllowResizingColumns As Boolean
            Get
                Return AllowUserToResizeColumns
            End Get
            Set(value As Boolean)
                AllowUserToResizeColumns = value
            End Set
        End Property

        Public Property ShowRowHeader As Boolean
            Get
                Return RowHeadersVisible
            End Get
            Set(value As Boolean)
                RowHeadersVisible = value
            End Set
        End Property

        Public Property SelectionUnit As SelectionUnit
            Get
                Return m_Unit
            End Get
            Set(value As SelectionUnit)
                m_Unit = value
                MyBase.SelectionMode = If(value = SelectionUnit.Row, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property

        Public Shadows Property SelectionMode As GridSelectionMode
            Get
                Return If(MultiSelect, GridSelectionMode.Extended, GridSelectionMode.Single)
            End Get
            Set(value As GridSelectionMode)
                ' None leaves single selection on and reads back as Single, and Multiple reads
                ' back as Extended. In SfDataGrid, None turns selection off.
                MultiSelect = value = GridSelectionMode.Multiple OrElse value = GridSelectionMode.Extended
            End Set
        End Property
    End Class

End Namespace
