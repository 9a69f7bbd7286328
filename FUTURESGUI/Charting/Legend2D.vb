' Builds a WinForms legend for a chart from a grid of check boxes: one row per series colour and
' one column per series image, plus a visibility box for every row and every column. Initialize
' stores the captions, colours and images in 1-based arrays and calls Refresh. Refresh lays out
' the edit panel, reapplies the exclusions held in LegendSettingsCache, and builds the compact
' view panel from the boxes that remain ticked. Clicks in the grid keep the row, column and cell
' boxes consistent, then call the overridable UpdateChart. Leaving edit mode stores the new
' exclusions and rebuilds the view.
Imports System.ComponentModel

Namespace Charting
''' <summary>
''' A Legend2D is a two-dimensional spreadsheet-like control
''' with label-like rows and columns in column 0 and row 0 
''' respectively, and "CheckBox"es in other cells.  The Legend2D 
''' has a "reduced" and a "full" layout.  The "reduced" 
''' layout lists just the visible rows and columns, whereas the "full" view 
''' shows the whole control.
''' </summary>
Public Class Legend2D
    Inherits UserControl
    Implements ILegend

#Region "Interface Properties"
    ''' <summary>
    ''' The number of rows in the Legend (excluding row 0)
    ''' </summary>
    Public ReadOnly Property RowCount As Integer Implements ILegend.RowCount
        Get
            Return m_RowCount
        End Get
    End Property

    ''' <summary>
    ''' The number of columns in the Legend (excluding column 0)
    ''' </summary>
    Public ReadOnly Property ColumnCount As Integer Implements ILegend.ColumnCount
        Get
            Return m_ColumnCount
        End Get
    End Property

    ''' <summary>
    ''' The text displayed in each row caption
    ''' </summary>
    Private Property RowCaption(index As Integer) As String Implements ILegend.RowCaption
        Get
            ' Row indexes are 1-based because index 0 of every row array is the header row, so the
            ' valid range is 1 to m_RowCount.
            If (index < 1) OrElse (index > m_RowCount) Then Throw New ArgumentException("Invalid row index: " & index)
            Return m_RowText(index)
        End Get
        Set(Value As String)
            ' Before Initialize has run, the caption arrays and labels do not exist yet, so the
            ' setter does nothing.
            If m_IsInitialized Then
                If (index < 1) OrElse (index > m_RowCount) Then Throw New ArgumentException("Invalid row index: " & index)

                m_RowText(index) = Value
                m_EditRowLabels(index).Text = Value
                ' View labels are stored in on-screen order and tagged with their source row, so
                ' the Tag is matched to find the label for this row, if it is listed at all.
                For ixView As Integer = 1 To m_VisibleRowCount
                    If CType(m_ViewRowLabels(ixView).Tag, Integer) = index Then m_ViewRowLabels(ixView).Text = Value
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' The text displayed in each column caption
    ''' </summary>
    Private Property ColumnCaption(ByVal index As Integer) As String Implements ILegend.ColumnCaption
        Get
            If (index < 1) OrElse (index > m_ColumnCount) Then Throw New ArgumentException("Invalid column index: " & index)
            Return m_ColumnText(index)
        End Get
        Set(Value As String)
            ' Same guard as RowCaption: the setter does nothing until Initialize has created the
            ' arrays and labels.
            If m_IsInitialized Then
                If (index < 1) OrElse (index > m_ColumnCount) Then Throw New ArgumentException("Invalid column index: " & index)

                m_ColumnText(index) = Value
                m_EditColumnLabels(index).Text = Value
                For ixView As Integer = 1 To m_VisibleColumnCount
                    If CType(m_ViewColumnLabels(ixView).Tag, Integer) = index Then m_ViewColumnLabels(ixView).Text = Value
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Determines whether the given row is visible
    ''' </summary>
    Protected Property RowVisible(ixRow As Integer) As Boolean Implements ILegend.RowVisible
        Get
            ' WinForms reports Checked as True for an Indeterminate box as well, so a partly
            ' visible row counts as visible.
            Return m_RowCheckBoxes(ixRow).Checked
        End Get
        Set(Value As Boolean)
            ' Setting Checked in code does not raise Click, so the click handler is called
            ' directly. That runs the same propagation and UpdateChart as a real click.
            Dim RowCheckBox As CheckBox = Me.m_RowCheckBoxes(ixRow)
            RowCheckBox.Checked = Value
            RowClickHandler(RowCheckBox, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Determines whether the given column is visible
    ''' </summary>
    Protected Property ColumnVisible(ixColumn As Integer) As Boolean Implements ILegend.ColumnVisible
        Get
            Return m_ColumnCheckBoxes(ixColumn).Checked
        End Get
        Set(Value As Boolean)
            Dim ColumnCheckBox As CheckBox = Me.m_ColumnCheckBoxes(ixColumn)
            ColumnCheckBox.Checked = Value
            ColumnClickHandler(ColumnCheckBox, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Determines whether the given cell is visible
    ''' </summary>
    Private Property CellVisible(ixRow As Integer, ixColumn As Integer) As Boolean Implements ILegend.CellVisible
        Get
            ' Like the other ILegend members implemented as Private, this can only be reached
            ' through the ILegend interface, for example from LegendCell or LegendSettingsCache.
            Return m_CellCheckBoxes(ixRow, ixColumn).Checked
        End Get
        Set(Value As Boolean)
            ' After the cell changes, ProcessCellClick recomputes the tri-state of its row and
            ' column boxes. UpdateChart is not called here.
            Me.m_CellCheckBoxes(ixRow, ixColumn).Checked = Value
            ProcessCellClick(ixRow, ixColumn, Value)
        End Set
    End Property

    ''' <summary>
    ''' Determines whether a particular cell can be switched on or off.
    ''' </summary>
    Public Property CellEnabled(ixRow As Integer, ixColumn As Integer) As Boolean Implements ILegend.CellEnabled
        Get
            ' A disabled cell box ignores user clicks, but the code can still check or clear it.
            Return m_CellCheckBoxes(ixRow, ixColumn).Enabled
        End Get
        Set(Value As Boolean)
            m_CellCheckBoxes(ixRow, ixColumn).Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the color text for the given row
    ''' </summary>
    Private Property RowColor(ixRow As Integer) As Color Implements ILegend.RowColor
        Get
            ' Colours use the same 1-based indexing as the captions. The setter changes only the
            ' stored colour; boxes that already exist keep their old BackColor until
            ' InitializeEditPanel or InitializeViewPanel runs again.
            Return m_RowColor(ixRow)
        End Get
        Set(Value As Color)
            m_RowColor(ixRow) = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' A handle to one cell that holds no state of its own. Each read or write goes through the
    ''' legend's CellVisible, so a new instance can be created freely for every lookup.
    ''' </summary>
    Public Class LegendCell
        ''' <summary>
        ''' Typed as ILegend so it can reach CellVisible, which Legend2D implements privately.
        ''' </summary>
        Private ReadOnly m_Legend As ILegend
        Private ReadOnly m_Row As Integer
        Private ReadOnly m_Column As Integer

        Public Sub New(legend As ILegend, row As Integer, column As Integer)
            Me.m_Legend = legend
            Me.m_Row = row
            Me.m_Column = column
        End Sub

        Public Property Visible As Boolean
            Get
                ' Reads the live Checked value of the cell's box, so the result is True for a
                ' checked box and False for a cleared one.
                Return m_Legend.CellVisible(m_Row, m_Column)
            End Get
            Set(Value As Boolean)
                ' Setting the value also updates the row and column box states through the
                ' legend's CellVisible setter.
                m_Legend.CellVisible(m_Row, m_Column) = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The contract used by LegendCell and LegendSettingsCache. Every index is 1-based, matching
    ''' the legend's arrays, where 0 is the header.
    ''' </summary>
    Public Interface ILegend
        ReadOnly Property RowCount() As Integer
        ReadOnly Property ColumnCount() As Integer

        ''' <summary>
        ''' RowCaption is the interface's default property, so an ILegend value can be indexed
        ''' directly to get a row caption.
        ''' </summary>
        Default Property RowCaption(ixRow As Integer) As String
        Property ColumnCaption(ixColumn As Integer) As String
        Property RowVisible(ixRow As Integer) As Boolean
        Property ColumnVisible(ixColumn As Integer) As Boolean
        Property CellVisible(ixRow As Integer, ixColumn As Integer) As Boolean
        Property CellEnabled(ixRow As Integer, ixColumn As Integer) As Boolean
        Property RowColor(ixRow As Integer) As Color
    End Interface

    ''' <summary>
    ''' Keeps what the user has hidden, keyed by caption text rather than by index. The hidden state
    ''' therefore follows a caption even if Initialize is called again with a different order. It
    ''' lives as long as the legend that created it.
    ''' </summary>
    Public Class LegendSettingsCache
        ''' <summary>
        ''' Entries have the form "row|column" for single cells and "caption|*" for a whole row or
        ''' column.
        ''' </summary>
        Private ReadOnly m_Exclusions As List(Of String)
        Private ReadOnly m_Legend As ILegend

        Public Sub New(legend As ILegend)
            m_Legend = legend
            m_Exclusions = New List(Of String)
        End Sub

        ''' <summary>
        ''' Brings the exclusion list in line with the current boxes. A hidden item adds its entry
        ''' if it is missing, and a visible item removes it. Entries whose captions are no longer in
        ''' the legend are left as they are.
        ''' </summary>
        Public Sub UpdateSettings()
            With m_Legend
                ' Persist columns
                For ixColumn As Integer = 1 To .ColumnCount
                    ' Example: a hidden column captioned "Open" is stored as "Open|*".
                    Dim ColumnExclusionString As String = .ColumnCaption(ixColumn) & "|" & "*"
                    If .ColumnVisible(ixColumn) Then
                        If Me.m_Exclusions.Contains(ColumnExclusionString) Then
                            Me.m_Exclusions.Remove(ColumnExclusionString)
                        End If
                    Else
                        If Not Me.m_Exclusions.Contains(ColumnExclusionString) Then
                            Me.m_Exclusions.Add(ColumnExclusionString)
                        End If
                    End If
                Next
                ' Persist rows
                For ixRow As Integer = 1 To .RowCount
                    Dim RowExclusionString As String = .RowCaption(ixRow) & "|" & "*"
                    If .RowVisible(ixRow) Then
                        If Me.m_Exclusions.Contains(RowExclusionString) Then
                            Me.m_Exclusions.Remove(RowExclusionString)
                        End If
                    Else
                        If Not Me.m_Exclusions.Contains(RowExclusionString) Then
                            Me.m_Exclusions.Add(RowExclusionString)
                        End If
                    End If
                    ' Persist cells
                    For ixColumn As Integer = 1 To .ColumnCount
                        ' A cell is recorded on its own even when its row or column is also
                        ' excluded, so cell detail survives when the whole row or column is shown
                        ' again.
                        Dim CellVisible As Boolean = .CellVisible(ixRow, ixColumn)
                        Dim CellExclusionString As String = .RowCaption(ixRow) & "|" & .ColumnCaption(ixColumn)
                        If CellVisible Then
                            If Me.m_Exclusions.Contains(CellExclusionString) Then
                                Me.m_Exclusions.Remove(CellExclusionString)
                            End If
                        Else
                            If Not Me.m_Exclusions.Contains(CellExclusionString) Then
                                Me.m_Exclusions.Add(CellExclusionString)
                            End If
                        End If
                    Next
                Next
            End With
        End Sub

        ''' <summary>
        ''' Only hides items, never shows them. That is enough because Refresh calls this straight
        ''' after InitializeEditPanel, which creates every box ticked.
        ''' </summary>
        Public Sub ApplySettings()
            With m_Legend
                ' Apply column settings
                For ixColumn As Integer = 1 To .ColumnCount
                    ' Columns are applied first, then rows, then cells. Each setter runs the same
                    ' propagation as a user click, so the later passes can still change cells that
                    ' earlier passes touched.
                    Dim ColumnExclusionString As String = .ColumnCaption(ixColumn) & "|" & "*"
                    If Me.m_Exclusions.Contains(ColumnExclusionString) Then
                        .ColumnVisible(ixColumn) = False
                    End If
                Next
                ' Apply row settings
                For ixRow As Integer = 1 To .RowCount
                    Dim RowExclusionString As String = .RowCaption(ixRow) & "|" & "*"
                    If Me.m_Exclusions.Contains(RowExclusionString) Then
                        .RowVisible(ixRow) = False
                    End If
                    For ixColumn As Integer = 1 To .ColumnCount
                        Dim CellExclusionString As String = .RowCaption(ixRow) & "|" & .ColumnCaption(ixColumn)
                        If Me.m_Exclusions.Contains(CellExclusionString) Then
                            ' Goes through the CellVisible setter so that the row and column
                            ' tri-states are recalculated for each excluded cell.
                            .CellVisible(ixRow, ixColumn) = False
                        End If
                    Next
                Next
            End With
        End Sub
    End Class

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)

        ' The settings cache is created once per control, so exclusions survive every Refresh and
        ' later Initialize call.
        Me.m_LegendSettings = New LegendSettingsCache(Me)
    End Sub

#Region "Object Properties"
    Private Const MinRows As Integer = 1
    Private Const MinCols As Integer = 1
    ''' <summary>
    ''' Height in pixels of every data row and of every listed item in the view panel.
    ''' UpdateHighlight relies on this fixed pitch to turn a mouse Y position into an item number.
    ''' </summary>
    Private Const FixedRowHeight As Integer = 20
    ''' <summary>
    ''' With both margins at 0, every "2 * margin" term in the layout code adds nothing.
    ''' </summary>
    Private Const RowMargin As Integer = 0
    Private Const ColMargin As Integer = 0
    ''' <summary>
    ''' Also the width of each row visibility box in the edit grid.
    ''' </summary>
    Private Const MinColWidth As Integer = 32
    Private Const MaxColumnWidth As Integer = 120
    ''' <summary>
    ''' Returned as PreferredViewWidth, whatever the number of rows or columns.
    ''' </summary>
    Private Const FixedViewWidth As Integer = 122
    Protected Const ShadowThickness As Integer = 3
    Private Const HintLabelHeight As Integer = 48
    Private Const HintMargin As Integer = 8
    ''' <summary>
    ''' Caps the caption column at 66% of the space available for the grid.
    ''' </summary>
    Private Const ColLabelWidthPercentage As Double = 0.66

    ''' <summary>
    ''' Counts exclude the header row and column, while the arrays are sized count + 1 so that
    ''' indexes run 0 to count.
    ''' </summary>
    Private m_RowCount As Integer
    Private m_ColumnCount As Integer
    ''' <summary>
    ''' The number of rows and columns currently listed in the view panel, filled in by
    ''' InitializeViewPanel.
    ''' </summary>
    Private m_VisibleRowCount As Integer
    Private m_VisibleColumnCount As Integer

    Private m_RowText() As String
    Private m_RowHeight() As Integer
    Private m_ColumnText() As String
    Private m_ColumnWidth() As Integer
    Private m_ColumnImages() As Image
    Private m_RowColor() As Color

    ''' <summary>
    ''' Indexed by (row, column), both from 1; the row 0 and column 0 slots are never filled.
    ''' </summary>
    Private m_CellCheckBoxes(,) As CheckBox
    Private m_RowCheckBoxes() As CheckBox
    Private m_ColumnCheckBoxes() As CheckBox
    Private m_EditColumnLabels() As Label
    Private m_EditRowLabels() As Label
    ''' <summary>
    ''' Packed from index 1 in display order, not by source row or column; each label's Tag holds
    ''' the source index.
    ''' </summary>
    Private m_ViewRowLabels() As Label
    Private m_ViewColumnLabels() As Label
    Private m_EditButton As Button
    Private m_DoneButton As Button
    Private m_HighlightLabel As Label
    Private m_HintFont As Font
    ''' <summary>
    ''' Height of the view panel's content as computed by the last InitializeViewPanel, or 0 before
    ''' it has run.
    ''' </summary>
    Private m_PreferredViewHeight As Integer

    ''' <summary>
    ''' Set only by Initialize. Refresh, Resize and the caption setters do nothing until it is True.
    ''' </summary>
    Protected m_IsInitialized As Boolean
    Protected m_LegendSettings As LegendSettingsCache

    ''' <summary>
    ''' When False, moving the mouse over the legend no longer moves the highlight band.
    ''' </summary>
    Public UpdateHighlightsWhenMouseHovers As Boolean = True
    ''' <summary>
    ''' 0 means nothing is highlighted. 1 to m_VisibleRowCount picks a listed row, and the numbers
    ''' after that pick listed columns.
    ''' </summary>
    Private m_HighlightIndex As Integer = 0
#End Region

    ''' <summary>
    ''' Initialize the legend 2D control with row captions, column captions,
    ''' colors for the rows and images for the columns.
    ''' </summary>
    Public Sub Initialize(rowCaptions As IList(Of String), _
        columnCaptions As IList(Of String), _
        rowColors As IList(Of Color), _
        columnImages As IList(Of Image))
        ' Every row needs a colour and every column an image, and there must be at least one of
        ' each. Otherwise an ArgumentException is thrown before any state changes.
        Dim rowCount As Integer = rowCaptions.Count
        Dim colCount As Integer = columnCaptions.Count

        If rowCount < Legend2D.MinRows Then
            Throw New ArgumentException("A Legend2D must have at least " & MinRows & " row")
        End If

        If colCount < Legend2D.MinCols Then
            Throw New ArgumentException("A Legend2D must have at least " & MinCols & "  column")
        End If

        If rowColors.Count <> rowCount Then
            Throw New ArgumentException("A Legend2D must assign a color to each row")
        End If

        If columnImages.Count <> colCount Then
            Throw New ArgumentException("A Legend2D must assign an image to each column")
        End If

        m_RowCount = rowCount
        m_ColumnCount = colCount

        ' ReDim (n) gives indexes 0 to n, so each array has n + 1 slots; slot 0 belongs to the
        ' header.
        ReDim m_RowText(m_RowCount),
            m_RowHeight(m_RowCount),
            m_RowCheckBoxes(m_RowCount),
            m_EditRowLabels(m_RowCount),
            m_ViewRowLabels(m_RowCount),
          m_RowColor(m_RowCount),
          m_ColumnText(m_ColumnCount),
          m_ColumnImages(m_ColumnCount),
          m_ColumnWidth(m_ColumnCount),
          m_ColumnCheckBoxes(m_ColumnCount),
          m_EditColumnLabels(m_ColumnCount),
          m_ViewColumnLabels(m_ColumnCount)

        ' Allocated with the same (count + 1) bounds in both dimensions, so a cell is addressed by
        ' its 1-based row and column.
        m_CellCheckBoxes = New CheckBox(m_RowCount, m_ColumnCount) {}

        ' The caller's lists are 0-based, so item i goes into slot i + 1.
        For RowNo As Integer = 0 To m_RowCount - 1
            m_RowText(RowNo + 1) = rowCaptions(RowNo)
            m_RowColor(RowNo + 1) = rowColors(RowNo)
        Next

        For ColumnNo As Integer = 0 To m_ColumnCount - 1
            m_ColumnText(ColumnNo + 1) = columnCaptions(ColumnNo)
            m_ColumnImages(ColumnNo + 1) = columnImages(ColumnNo)
        Next
        ' The flag must be set before Refresh, which otherwise returns without building anything.
        m_IsInitialized = True
        Me.Refresh()

        ' Returns to view mode if the edit panel happens to be showing. Otherwise it does nothing,
        ' because OnEndEdit checks EditPanel.Visible.
        OnEndEdit()
    End Sub

    ''' <summary>
    ''' Hook called after every change to the grid and every highlight change; the base version does
    ''' nothing.
    ''' </summary>
    Protected Overridable Sub UpdateChart()
    End Sub

    Public Overrides Sub Refresh()
        Try
            MyBase.Refresh()

            ' MyBase.Refresh still runs for an uninitialized control, but no layout is done.
            If Not m_IsInitialized Then Exit Sub

            ' The steps must run in this order. The edit panel needs the widths, ApplySettings
            ' needs the new ticked boxes, and the view panel is built from the box states that
            ' ApplySettings leaves.
            RecalculateWidths()

            InitializeEditPanel()
            m_LegendSettings.ApplySettings()
            InitializeViewPanel()
        Catch ex As Exception
            ' Any failure while rebuilding is passed to ErrorsFromGUI rather than thrown to the
            ' caller.
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ' This recalculates m_RowHeight() and m_ColumnWidth() which are used by Resize and Initialize
    Private Sub RecalculateWidths()
        ' Rows all get the fixed height. The captions are fed to CaptionWidth, whose Width later
        ' serves as one bound on the caption column.
        Dim CaptionWidth As New MeasureString(FixedRowHeight, 0)
        For ixRow As Integer = 0 To m_RowCount
            m_RowHeight(ixRow) = FixedRowHeight
            CaptionWidth.Examine(Me, m_RowText(ixRow), Me.Font)
        Next
        ' The header row is three rows tall: 40 pixels for the column captions plus 20 for the
        ' column visibility boxes.
        m_RowHeight(0) = FixedRowHeight * 3

        ' Without a parent, a nominal 1000-pixel view is assumed; with one, the grid may use 60%
        ' of the parent's width.
        Dim ViewWidth As Integer = 1000
        If Not Me.Parent Is Nothing Then ViewWidth = CInt(Parent.Width * 0.6)
        ' Example: parent 1000 wide gives ViewWidth 600; with 4 columns and a caption width of
        ' 200, this is Max(64, Min(600 - 128, Min(396, 200))) = 200.
        Dim columnLabelWidth As Integer = Math.Max(MinColWidth * 2, Math.Min(ViewWidth - m_ColumnCount * MinColWidth, Math.Min(CInt(ViewWidth * ColLabelWidthPercentage), CaptionWidth.Width)))
        ' Continuing the example: Min(120, CInt((600 - 200) / 4)) = 100 pixels for each data
        ' column.
        Dim columnWidth As Integer = Math.Min(MaxColumnWidth, CInt((ViewWidth - columnLabelWidth) / m_ColumnCount))

        m_ColumnWidth(0) = columnLabelWidth
        For ixColumn As Integer = 1 To m_ColumnCount
            m_ColumnWidth(ixColumn) = columnWidth
        Next
    End Sub

    ''' <summary>
    ''' Relays out the current mode in place while keeping the boxes' states. The control is hidden
    ''' while it works and then put back to its earlier visibility.
    ''' </summary>
    Public Sub Resize()
        If Not m_IsInitialized Then Exit Sub
        Dim fullSize As Boolean = EditPanel.Visible
        Dim visible As Boolean = MyBase.Visible
        MyBase.Visible = False
        If fullSize Then
            ' RecalculateWidths reads Parent.Width, so it runs between the two calls of the
            ' overridable ResizeForEditing hook.
            ResizeForEditing(True)
            RecalculateWidths()
            ResizeForEditing(False)
            RefreshEditPanel()
        Else
            ResizeForViewing()
        End If
        MyBase.Visible = visible
    End Sub

    Public ReadOnly Property PreferredViewWidth As Integer
        Get
            Return Legend2D.FixedViewWidth
        End Get
    End Property

    Public ReadOnly Property PreferredViewHeight As Integer
        Get
            ' Falls back to the current Height until InitializeViewPanel has measured the view
            ' content.
            Return IIf(m_PreferredViewHeight > 0, m_PreferredViewHeight, Me.Height)
        End Get
    End Property

    Public ReadOnly Property PreferredEditWidth As Integer
        Get
            ' Sums every column, including the caption column at index 0, then adds a 12-pixel
            ' allowance from the shadow thickness.
            Return m_ColumnWidth.Sum + 4 * ShadowThickness
        End Get
    End Property

    Public ReadOnly Property PreferredEditHeight As Integer
        Get
            ' Example: 3 rows give 60 (header) + 3 * 20 = 120, plus 16 and the 48-pixel hint
            ' label, so 184.
            Return Me.m_RowHeight.Sum + 16 + HintLabelHeight
        End Get
    End Property

    ''' <summary>
    ''' This allows Legend2D to be treated as a LinearList(Of LegendCell)
    ''' </summary>
    Default Public ReadOnly Property Cell(index As Integer) As LegendCell
        Get
            ' Maps a 0-based index to a cell in row-major order. Example: with 3 columns, index 7
            ' gives row 7 \ 3 + 1 = 3 and column 7 Mod 3 + 1 = 2.
            Dim rowIndex As Integer = index \ m_ColumnCount + 1
            Dim columnIndex As Integer = index Mod m_ColumnCount + 1
            Dim newCell As New LegendCell(Me, rowIndex, columnIndex)
            Return newCell
        End Get
    End Property

    ''' <summary>
    ''' This allows the Legend2D to be treated as a Table(Of LegendCell)
    ''' </summary>
    Default Public ReadOnly Property Cell(rowIndex As Integer, columnIndex As Integer) As LegendCell
        Get
            ' The indexes are not checked here; an index out of range fails only when Visible is
            ' used.
            Dim newCell As New LegendCell(Me, rowIndex, columnIndex)
            Return newCell
        End Get
    End Property

    Private Sub InitializeEditPanel()
        ' Rebuilds the edit grid from scratch, so every box created here starts ticked and any
        ' earlier states are lost. This is why Refresh reapplies the settings cache afterwards.
        ClearAndDisposeControls(EditPanel)
        ' The old font is released only after the label that used it has been disposed. A new font
        ' is made for the new hint label further down.
        If m_HintFont IsNot Nothing Then m_HintFont.Dispose()
        Dim OKButton As Button
        ' The OK button sits in the top-left header cell, inset 8 pixels from each edge.
        OKButton = CreateButton(m_ColumnWidth(0) - 16, m_RowHeight(0) - 16, 8, 8, "OK")
        m_DoneButton = OKButton
        AddHandler OKButton.Click, AddressOf EndEditHandler
        EditPanel.Controls.Add(OKButton)

        Dim Left As Integer = 0
        Dim Top As Integer = Left + Me.m_RowHeight(0)

        Dim HintLabel As Label

        For ixRow As Integer = 1 To Me.m_RowCount
            ' Each row caption takes the caption column less room for the row visibility box,
            ' offset 4 pixels from the left edge.
            Dim RowCaptionLabel As Label = CreateLabel(m_ColumnWidth(0) - Legend2D.MinColWidth + 8, m_RowHeight(ixRow), Left + 4, Top, m_RowText(ixRow), Color.Transparent)
            RowCaptionLabel.TextAlign = ContentAlignment.MiddleLeft
            RowCaptionLabel.AutoEllipsis = True
            RowCaptionLabel.AutoSize = False
            ' The Tag holds the row index that RowSelectedHandler reads when the caption is
            ' clicked.
            RowCaptionLabel.Tag = ixRow
            AddHandler RowCaptionLabel.Click, AddressOf RowSelectedHandler
            AddHandler RowCaptionLabel.MouseEnter, AddressOf ViewPanel_MouseEnter
            Me.m_EditRowLabels(ixRow) = RowCaptionLabel
            EditPanel.Controls.Add(RowCaptionLabel)

            ' The Tag {row, -1} lets CheckBoxRow find the row, while the -1 marks the box as a row
            ' box rather than a cell.
            Dim RowVisibilityCheckBox As CheckBox = CreateCheckBox(MinColWidth, m_RowHeight(ixRow), Left + 4 + RowCaptionLabel.Width, Top,
                                                                   "", Color.White, AddressOf RowClickHandler, New Integer() {ixRow, -1})
            Me.m_RowCheckBoxes(ixRow) = RowVisibilityCheckBox
            RowVisibilityCheckBox.CheckAlign = ContentAlignment.MiddleCenter
            RowVisibilityCheckBox.TextAlign = ContentAlignment.MiddleCenter
            RowVisibilityCheckBox.AutoEllipsis = True


            AddHandler RowVisibilityCheckBox.MouseEnter, AddressOf ViewPanel_MouseEnter
            EditPanel.Controls.Add(RowVisibilityCheckBox)

            Top += m_RowHeight(ixRow) + 2 * RowMargin
        Next

        ' Column captions start just right of the caption column and fill the top 40 pixels of the
        ' header, with the column boxes below them.
        Left = 0 + m_ColumnWidth(0) + 2 * ColMargin
        Top = 0
        For ixColumn As Integer = 1 To m_ColumnCount
            Dim ColumnCaptionLabel As Label = CreateLabel(m_ColumnWidth(ixColumn), 40 + 2 * ColMargin, Left, Top, m_ColumnText(ixColumn), Color.Transparent)
            ColumnCaptionLabel.TextAlign = ContentAlignment.MiddleCenter
            ColumnCaptionLabel.AutoEllipsis = True
            ColumnCaptionLabel.AutoSize = False
            ColumnCaptionLabel.Tag = ixColumn
            AddHandler ColumnCaptionLabel.Click, AddressOf ColumnSelectedHandler
            AddHandler ColumnCaptionLabel.MouseEnter, AddressOf ViewPanel_MouseEnter
            EditPanel.Controls.Add(ColumnCaptionLabel)

            ' The Tag {-1, column} is read by CheckBoxColumn in ColumnClickHandler.
            Dim ColumnVisibilityCheckBox As CheckBox = CreateCheckBox(m_ColumnWidth(ixColumn), FixedRowHeight, Left, Top + 40 + 2 * ColMargin, "",
                                                                      Color.White, AddressOf ColumnClickHandler, New Integer() {-1, ixColumn})
            Me.m_EditColumnLabels(ixColumn) = ColumnCaptionLabel
            Me.m_ColumnCheckBoxes(ixColumn) = ColumnVisibilityCheckBox


            ColumnVisibilityCheckBox.CheckAlign = ContentAlignment.MiddleCenter
            ColumnVisibilityCheckBox.Text = ColumnVisibilityCheckBox.Text
            AddHandler ColumnVisibilityCheckBox.MouseEnter, AddressOf ViewPanel_MouseEnter
            EditPanel.Controls.Add(ColumnVisibilityCheckBox)
            Left += m_ColumnWidth(ixColumn)
        Next

        ' Cells are inset by one pixel on every side so that the grid lines between cells show
        ' through.
        Top = 0 + m_RowHeight(0) + 2 * RowMargin
        For ixRow As Integer = 1 To m_RowCount
            Left = 0 + m_ColumnWidth(0) + 2 * ColMargin
            For ixColumn As Integer = 1 To m_ColumnCount
                ' Each cell is filled with its row's colour, so the grid doubles as a colour key.
                Dim cellVisibilityCheckBox As CheckBox = CreateCheckBox(m_ColumnWidth(ixColumn) - 2, m_RowHeight(ixRow) - 2, Left + 1, Top + 1, "", m_RowColor(ixRow), AddressOf CellClickHandler, New Integer() {ixRow, ixColumn})
                cellVisibilityCheckBox.CheckAlign = ContentAlignment.MiddleCenter
                Me.m_CellCheckBoxes(ixRow, ixColumn) = cellVisibilityCheckBox
                AddHandler cellVisibilityCheckBox.MouseEnter, AddressOf ViewPanel_MouseEnter
                EditPanel.Controls.Add(cellVisibilityCheckBox)
                Left += m_ColumnWidth(ixColumn) + 2 * ColMargin
            Next
            Top += m_RowHeight(ixRow) + 2 * RowMargin
        Next

        ' The hint spans the panel below the last row. Its right anchor lets it stretch when the
        ' edit panel widens.
        HintLabel = CreateLabel(EditPanel.Width - 2 * HintMargin, HintLabelHeight, HintMargin, Top + HintMargin, "", Color.LightGoldenrodYellow)
        HintLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        HintLabel.TextAlign = ContentAlignment.MiddleCenter
        m_HintFont = New Font(HintLabel.Font.FontFamily, HintLabel.Font.Size, FontStyle.Italic)
        HintLabel.Font = m_HintFont
        HintLabel.Text = "Click any row or column caption to select that cross-section or use the checkboxes to filter the chart"
        EditPanel.Controls.Add(HintLabel)
    End Sub

#Region "Resizing"
    Protected Sub RefreshViewPanel()
        ' Rebuilds the view list only when it is showing; while editing, OnEndEdit rebuilds it
        ' later.
        If ViewPanel.Visible Then InitializeViewPanel()
    End Sub

    Private Sub RefreshEditPanel()
        ' Moves and resizes the existing controls using the current widths instead of recreating
        ' them, so every box keeps its check state. The positions follow the same formulas as
        ' InitializeEditPanel.
        m_DoneButton.Width = m_ColumnWidth(0) - 16

        Dim Left As Integer = 0
        Dim Top As Integer = Left + Me.m_RowHeight(0)

        For ixRow As Integer = 1 To Me.m_RowCount
            With Me.m_EditRowLabels(ixRow)
                .Width = m_ColumnWidth(0) - MinColWidth + 8
                .Height = m_RowHeight(ixRow)
                .Left = Left + 4
                .Top = Top
            End With
            ' The CType to Control only changes the type used in the With block; the same check
            ' box is laid out.
            With CType(Me.m_RowCheckBoxes(ixRow), Control)
                .Width = MinColWidth
                .Height = m_RowHeight(ixRow)
                .Left = Left + 4 + m_ColumnWidth(0) - MinColWidth
                .Top = Top
            End With
            Top = Top + m_RowHeight(ixRow) + 2 * RowMargin
        Next

        Left = 0 + m_ColumnWidth(0) + 2 * ColMargin
        Top = 0
        For ixColumn As Integer = 1 To m_ColumnCount
            With Me.m_EditColumnLabels(ixColumn)
                .Width = m_ColumnWidth(ixColumn)
                .Height = 40 + 2 * ColMargin
                .Left = Left
                .Top = Top
            End With
            With CType(Me.m_ColumnCheckBoxes(ixColumn), Control)
                .Width = m_ColumnWidth(ixColumn)
                .Height = FixedRowHeight
                .Left = Left
                .Top = Top + 40 + 2 * ColMargin
            End With
            Left += m_ColumnWidth(ixColumn) + 2 * ColMargin
        Next

        ' Position the cell checkboxes row by row
        Top = 0 + m_RowHeight(0) + 2 * RowMargin
        For ixRow As Integer = 1 To m_RowCount
            Left = 0 + m_ColumnWidth(0) + 2 * ColMargin
            For ixColumn As Integer = 1 To m_ColumnCount
                With CType(Me.m_CellCheckBoxes(ixRow, ixColumn), Control)
                    .Width = m_ColumnWidth(ixColumn) - 2
                    .Height = m_RowHeight(ixRow) - 2
                    .Left = Left + 1
                    .Top = Top + 1
                End With
                Left += m_ColumnWidth(ixColumn) + 2 * ColMargin
            Next

            Top += m_RowHeight(ixRow) + 2 * RowMargin
        Next
    End Sub

    Private Sub InitializeViewPanel()

        ' Controls.Clear does not dispose the old controls, so their handlers into this control
        ' are detached first and the controls are disposed after.
        For Each ctrl As Control In ViewPanel.Controls
            ' The handlers are removed so that the disposed controls no longer refer back to this
            ' legend.
            RemoveHandler ctrl.MouseEnter, AddressOf ViewPanel_MouseEnter
            RemoveHandler ctrl.MouseLeave, AddressOf ViewPanel_MouseLeave
            RemoveHandler ctrl.Click, AddressOf HighlightedItem_Click
        Next
        ClearAndDisposeControls(ViewPanel)

        ' The Edit button fills most of the header area at the top of the view.
        Dim editButton As Button = CreateButton(112, m_RowHeight(0) - 24, 4, 4, "Edit")
        AddHandler editButton.MouseEnter, AddressOf ViewPanel_MouseEnter
        AddHandler editButton.MouseLeave, AddressOf ViewPanel_MouseLeave
        AddHandler editButton.Click, AddressOf BeginEditHandler
        Me.m_EditButton = editButton
        ViewPanel.Controls.Add(editButton)

        Dim spareWidth As Integer = 30
        ' Listing starts 16 pixels above the bottom of the header; with the 60-pixel header that
        ' is at Y = 44.
        Dim Top As Integer = 0 + m_RowHeight(0) - 16 - 2 * RowMargin
        ' A band as wide as the view list, kept hidden until SetHighlightIndex moves it behind the
        ' hovered label.
        m_HighlightLabel = CreateLabel(MaxColumnWidth, 16, 0, Top - 2, "", Color.FromArgb(200, 240, 255))
        m_HighlightLabel.Visible = False
        AddHandler m_HighlightLabel.MouseEnter, AddressOf ViewPanel_MouseEnter
        AddHandler m_HighlightLabel.MouseLeave, AddressOf ViewPanel_MouseLeave
        AddHandler m_HighlightLabel.Click, AddressOf HighlightedItem_Click
        ViewPanel.Controls.Add(m_HighlightLabel)
        m_VisibleRowCount = 0
        For ixRow As Integer = 1 To Me.m_RowCount
            ' Indeterminate rows count as visible, so a row with only some cells shown is still
            ' listed.
            If m_RowCheckBoxes(ixRow).CheckState <> CheckState.Unchecked Then
                m_VisibleRowCount += 1
                Dim RowColorLabel As Label = CreateLabel(16, 8, 8, Top + 2, "", m_RowColor(ixRow))
                AddHandler RowColorLabel.MouseEnter, AddressOf ViewPanel_MouseEnter
                AddHandler RowColorLabel.MouseLeave, AddressOf ViewPanel_MouseLeave
                AddHandler RowColorLabel.Click, AddressOf HighlightedItem_Click
                ViewPanel.Controls.Add(RowColorLabel)

                ' The caption starts at X = 26, to the right of the colour swatch, and is 86
                ' pixels wide.
                Dim RowCaptionLabel As Label = CreateLabel(Legend2D.MaxColumnWidth - spareWidth - 4, 16, spareWidth - 4, Top - 2, m_RowText(ixRow), Color.White)
                AddHandler RowCaptionLabel.MouseEnter, AddressOf ViewPanel_MouseEnter
                AddHandler RowCaptionLabel.MouseLeave, AddressOf ViewPanel_MouseLeave
                AddHandler RowCaptionLabel.Click, AddressOf HighlightedItem_Click
                RowCaptionLabel.Tag = ixRow
                RowCaptionLabel.TextAlign = ContentAlignment.MiddleLeft
                ' Stored at the next packed position, while the Tag keeps the source row for
                ' HighlightedRow and the caption setters.
                m_ViewRowLabels(m_VisibleRowCount) = RowCaptionLabel
                ViewPanel.Controls.Add(RowCaptionLabel)
                Top = Top + m_RowHeight(ixRow)
            End If
        Next

        m_VisibleColumnCount = 0
        ' If there are several columns, list the visible ones below the rows

        If Me.m_ColumnCount > 1 Then
            ' Columns are listed only when there are two or more, so a single-column legend shows
            ' rows alone.
            For ixColumn As Integer = 1 To Me.m_ColumnCount
                If Me.m_ColumnCheckBoxes(ixColumn).CheckState <> CheckState.Unchecked Then
                    m_VisibleColumnCount += 1
                    ' The colour swatch is white here; the column's image is shown in its place.
                    Dim ColumnIconLabel As Label = CreateLabel(16, 8, 8, Top + 2, "", Color.White)
                    ColumnIconLabel.ImageAlign = ContentAlignment.MiddleCenter
                    ColumnIconLabel.Image = m_ColumnImages(ixColumn)
                    AddHandler ColumnIconLabel.MouseEnter, AddressOf ViewPanel_MouseEnter
                    AddHandler ColumnIconLabel.MouseLeave, AddressOf ViewPanel_MouseLeave
                    AddHandler ColumnIconLabel.Click, AddressOf HighlightedItem_Click
                    ViewPanel.Controls.Add(ColumnIconLabel)

                    Dim ColumnCaptionLabel As Label = CreateLabel(Legend2D.MaxColumnWidth - spareWidth - 4, 16, spareWidth - 4, Top - 2, m_ColumnText(ixColumn), Color.White)
                    AddHandler ColumnCaptionLabel.MouseEnter, AddressOf ViewPanel_MouseEnter
                    AddHandler ColumnCaptionLabel.MouseLeave, AddressOf ViewPanel_MouseLeave
                    AddHandler ColumnCaptionLabel.Click, AddressOf HighlightedItem_Click
                    ColumnCaptionLabel.Tag = ixColumn
                    ColumnCaptionLabel.TextAlign = ContentAlignment.MiddleLeft
                    ColumnCaptionLabel.ForeColor = Color.Gray
                    m_ViewColumnLabels(m_VisibleColumnCount) = ColumnCaptionLabel
                    ViewPanel.Controls.Add(ColumnCaptionLabel)
                    ' Column entries advance by the first data row's height, which equals
                    ' FixedRowHeight, keeping the same pitch that UpdateHighlight assumes.
                    Top = Top + m_RowHeight(1)
                End If
            Next
        End If

        ' The final Top is the bottom of the last item, which PreferredViewHeight reports.
        m_PreferredViewHeight = Top
        ' Sending the band to the back keeps it behind the labels, so the hovered label's matching
        ' BackColor looks like one continuous strip.
        m_HighlightLabel.SendToBack()
        ResizeForViewing()
    End Sub

    ''' <summary>
    ''' Switches to the full grid. The panel is relaid out with RefreshEditPanel rather than
    ''' rebuilt, so the current boxes are kept. The control stays hidden until both panels have been
    ''' swapped.
    ''' </summary>
    Private Sub BeginEditHandler(sender As Object, e As EventArgs)
        Try
            Me.Visible = False
            ResizeForEditing(True)
            RecalculateWidths()
            ResizeForEditing(False)
            RefreshEditPanel()
            EditPanel.Visible = True
            ViewPanel.Visible = False

            Me.Visible = True
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub EndEditHandler(sender As Object, e As EventArgs)
        Try
            ' Errors from leaving edit mode are passed to ErrorsFromGUI instead of reaching the
            ' button's event source.
            OnEndEdit()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing unless the edit panel is showing. The exclusions must be saved before the view
    ''' panel is rebuilt, so that a later Refresh reapplies what the user just chose.
    ''' </summary>
    Protected Sub OnEndEdit()
        If EditPanel.Visible Then
            Me.Visible = False
            m_LegendSettings.UpdateSettings()
            InitializeViewPanel()

            ResizeForViewing()
            EditPanel.Visible = False
            ViewPanel.Visible = True
            Me.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Overridable layout hooks that are empty in the base class. ResizeForEditing is called with
    ''' True before the widths are recalculated and with False after.
    ''' </summary>
    Protected Overridable Sub ResizeForEditing(fullSize As Boolean)
    End Sub

    Protected Overridable Sub ResizeForViewing()
    End Sub
#End Region

    Private Shared Function CreateLabel(width As Integer, _
        height As Integer, _
        left As Integer, _
        top As Integer, _
        text As String, _
        backColor As Color) As Label
        ' Every label is created with fixed size and ellipsis so that long captions are cut off
        ' instead of resizing the grid.
        Dim Result As New Label
        Result.AutoSize = False
        Result.AutoEllipsis = True
        Result.Width = width
        Result.Height = height
        Result.Top = top
        Result.Left = left
        Result.Text = text
        Result.BackColor = backColor
        ' With mnemonics off, an "&" in a caption is shown literally.
        Result.UseMnemonic = False

        Return Result
    End Function

    Private Shared Function CreateCheckBox(width As Integer, _
        height As Integer, _
        left As Integer, _
        top As Integer, _
        text As String, _
        backColor As Color, _
        dlg As EventHandler, _
        tag As Integer()) As CheckBox
        ' Every check box is created ticked. ApplySettings depends on this, since it only ever
        ' clears boxes.
        Dim Result As New CheckBox
        Result.AutoSize = False
        Result.Width = width
        Result.Height = height
        Result.Top = top
        Result.Left = left
        Result.Text = text
        Result.Checked = True
        Result.CheckState = CheckState.Checked
        Result.BackColor = backColor
        ' The handler is attached to Click, which WinForms raises after the box has toggled. The
        ' handlers therefore read the new state.
        AddHandler Result.Click, dlg
        Result.Tag = tag
        Return Result
    End Function

    Private Shared Function CheckBoxRow(ForCheckBox As CheckBox) As Integer
        ' Returns the first Tag element: the row index, or -1 for a column box.
        Return CType(ForCheckBox.Tag, Integer())(0)
    End Function

    Private Shared Function CheckBoxColumn(ForCheckBox As CheckBox) As Integer
        Return CType(ForCheckBox.Tag, Integer())(1)
    End Function

    ''' <summary>
    ''' Empties the panel and disposes the controls taken out, which Controls.Clear does not do.
    ''' </summary>
    Private Shared Sub ClearAndDisposeControls(panel As Control)
        ' An empty panel gives a zero-length array, so nothing is disposed. The controls are
        ' copied out first because Clear empties the collection and leaves no other way to reach
        ' them.
        Dim oldControls(panel.Controls.Count - 1) As Control
        panel.Controls.CopyTo(oldControls, 0)
        panel.Controls.Clear()
        For Each oldControl As Control In oldControls
            oldControl.Dispose()
        Next
    End Sub

    Private Shared Function CreateButton(width As Integer, height As Integer, left As Integer, top As Integer, text As String) As Button
        Dim Result As New Button
        Result.Top = top
        Result.Left = left
        Result.Width = width
        Result.Height = height
        Result.AutoSize = False
        Result.TextAlign = ContentAlignment.MiddleCenter
        Result.Text = text
        Result.BackColor = Color.FromArgb(240, 240, 240)
        Result.FlatStyle = FlatStyle.Flat
        Result.FlatAppearance.BorderSize = 0
        Return Result
    End Function

    ' Might be called when editing or viewing - actual visibility determines selection
    Private Function HasVisibleRows() As Boolean
        ' Checked is also True for Indeterminate, so a row with some of its cells hidden still
        ' counts.
        For RowNo As Integer = 1 To m_RowCount
            If m_RowCheckBoxes(RowNo).Checked Then Return True
        Next
        Return False
    End Function

    Private Function HasVisibleColumns() As Boolean
        ' Like HasVisibleRows, Indeterminate column boxes count as visible.
        For ColumnNo = 1 To m_ColumnCount
            If m_ColumnCheckBoxes(ColumnNo).Checked Then Return True
        Next
        Return False
    End Function

#Region "Event Handlers"
    Private Sub RowSelectedHandler(sender As Object, e As EventArgs)
        Try
            ' The sender is always a row caption label, whose Tag holds the row index.
            Dim ixRow As Integer = CType(CType(sender, Label).Tag, Integer)
            ProcessRowSelected(ixRow)

            UpdateChart()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows only one row. Its cells and its row box are ticked, every other row is cleared, and
    ''' each column box becomes Indeterminate when there are other rows. Example: with 3 rows,
    ''' selecting row 2 ticks cells (2, 1..n), and each column shows one of its three cells.
    ''' </summary>
    Private Sub ProcessRowSelected(selectedRow As Integer)
        For ixColumn As Integer = 1 To m_ColumnCount
            ' With a single row, the whole column is the selected row, so the column box is fully
            ' Checked.
            If m_RowCount > 1 Then
                m_ColumnCheckBoxes(ixColumn).CheckState = CheckState.Indeterminate
            Else
                m_ColumnCheckBoxes(ixColumn).CheckState = CheckState.Checked
            End If
            For ixRow As Integer = 1 To m_RowCount
                If ixRow = selectedRow Then
                    m_CellCheckBoxes(ixRow, ixColumn).Checked = True
                Else
                    m_CellCheckBoxes(ixRow, ixColumn).Checked = False
                End If

            Next
        Next
        For ixRow As Integer = 1 To m_RowCount
            If ixRow = selectedRow Then
                m_RowCheckBoxes(ixRow).Checked = True
            Else
                m_RowCheckBoxes(ixRow).Checked = False
            End If
        Next
    End Sub

    Private Sub ColumnSelectedHandler(sender As Object, e As EventArgs)
        Try
            Dim ixColumn As Integer = CType(CType(sender, Label).Tag, Integer)
            ProcessColumnSelected(ixColumn)

            UpdateChart()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The mirror of ProcessRowSelected: only the selected column's cells stay ticked, and the row
    ''' boxes become Indeterminate when there are two or more columns.
    ''' </summary>
    Private Sub ProcessColumnSelected(selectedColumn As Integer)
        For ixRow As Integer = 1 To m_RowCount
            If m_ColumnCount > 1 Then
                m_RowCheckBoxes(ixRow).CheckState = CheckState.Indeterminate
            Else
                m_RowCheckBoxes(ixRow).CheckState = CheckState.Checked
            End If
            For ixColumn As Integer = 1 To m_ColumnCount
                If ixColumn = selectedColumn Then
                    m_CellCheckBoxes(ixRow, ixColumn).Checked = True
                Else
                    m_CellCheckBoxes(ixRow, ixColumn).Checked = False
                End If

            Next
        Next
        For ixColumn As Integer = 1 To m_ColumnCount
            If ixColumn = selectedColumn Then
                m_ColumnCheckBoxes(ixColumn).Checked = True
            Else
                m_ColumnCheckBoxes(ixColumn).Checked = False
            End If
        Next
    End Sub

    Private Sub RowClickHandler(sender As Object, e As EventArgs)
        Try
            Dim RowCheckBox As CheckBox = CType(sender, CheckBox)
            Dim ixRow As Integer = CheckBoxRow(RowCheckBox)
            ' Checked is read after WinForms has toggled the box, so it is the state the user just
            ' chose.
            Dim isChecked As Boolean = RowCheckBox.Checked

            ProcessRowClick(ixRow, isChecked)

            UpdateChart()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ProcessRowClick(ixRow As Integer, isChecked As Boolean)
        ' 1. If the legend is filtered vertically for a particular column(s), select/unselect the clicked row for those columns
        If Me.HasVisibleColumns Then
            ' Case 1: at least one column box is ticked or Indeterminate. Only the cells under
            ' those columns change, then every cell in the row recomputes the row and column
            ' tri-states. This can override the state that was just clicked.
            For ixColumn As Integer = 1 To m_ColumnCount
                If m_ColumnCheckBoxes(ixColumn).Checked Then
                    Me.m_CellCheckBoxes(ixRow, ixColumn).Checked = isChecked
                End If
            Next
            For ixColumn As Integer = 1 To m_ColumnCount
                ProcessCellClick(ixRow, ixColumn, m_CellCheckBoxes(ixRow, ixColumn).Checked)
            Next
            ' 2. If the legend is filtered horizontally for a particular row(s), select/unselect all columns which were already visible in that row
        ElseIf Me.HasVisibleRows Then
            ' Case 2: there are no visible columns, so the whole row is set. Ticking it re-marks
            ' every column as partly shown, or as fully shown when there is only one row.
            Dim ColumnCheckboxValue As CheckState = IIf(Me.m_RowCount > 1, CheckState.Indeterminate, CheckState.Checked)
            For ixColumn As Integer = 1 To m_ColumnCount
                m_CellCheckBoxes(ixRow, ixColumn).Checked = isChecked
                If isChecked Then m_ColumnCheckBoxes(ixColumn).CheckState = ColumnCheckboxValue
            Next
            ' 3. If the legend is unfiltered, select/unselect the clicked row, and unselect any column checkboxes
        Else
            ' Case 3 is reached only when the row is being cleared and no row or column remains
            ' ticked or Indeterminate, so the row's cells and all column boxes are cleared.
            For ixColumn As Integer = 1 To m_ColumnCount
                m_ColumnCheckBoxes(ixColumn).Checked = False
                Me.m_CellCheckBoxes(ixRow, ixColumn).Checked = False
            Next
        End If

    End Sub

    Private Sub ColumnClickHandler(sender As Object, e As EventArgs)
        Try
            Dim ColumnCheckBox As CheckBox = CType(sender, CheckBox)
            Dim ixColumn As Integer = CheckBoxColumn(ColumnCheckBox)
            Dim isChecked As Boolean = ColumnCheckBox.Checked

            ProcessColumnClick(ixColumn, isChecked)

            UpdateChart()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The mirror of ProcessRowClick with rows and columns swapped. Visible rows are checked first
    ''' here, and visible columns second.
    ''' </summary>
    Private Sub ProcessColumnClick(ixColumn As Integer, isChecked As Boolean)
        ' If the legend is filtered horizontally for a particular row(s), select/unselect the clicked column for those rows
        If Me.HasVisibleRows Then
            For ixRow As Integer = 1 To m_RowCount
                If m_RowCheckBoxes(ixRow).Checked Then
                    Me.m_CellCheckBoxes(ixRow, ixColumn).Checked = isChecked
                End If
            Next
            For ixRow As Integer = 1 To m_RowCount
                ProcessCellClick(ixRow, ixColumn, m_CellCheckBoxes(ixRow, ixColumn).Checked)
            Next
            ' 2. If the legend is filtered vertically for a particular column(s), select/unselect all rows which were already visible in that column
        ElseIf Me.HasVisibleColumns Then
            ' With a single column, a row's only cell decides it completely, so the row box is
            ' Checked instead of Indeterminate.
            Dim RowCheckboxValue As CheckState = IIf(Me.m_ColumnCount > 1, CheckState.Indeterminate, CheckState.Checked)
            For ixRow As Integer = 1 To m_RowCount
                m_CellCheckBoxes(ixRow, ixColumn).Checked = isChecked
                If isChecked Then m_RowCheckBoxes(ixRow).CheckState = RowCheckboxValue
            Next
            ' 3. If the legend is unfiltered, select/unselect the clicked column, and unselect any row checkboxes
        Else
            For ixRow As Integer = 1 To m_RowCount
                m_RowCheckBoxes(ixRow).Checked = False
                Me.m_CellCheckBoxes(ixRow, ixColumn).Checked = False
            Next
        End If
    End Sub

    Private Sub CellClickHandler(sender As Object, e As EventArgs)
        Try
            Dim CellCheckBox As CheckBox = CType(sender, CheckBox)
            Dim ixRow As Integer = CheckBoxRow(CellCheckBox)
            Dim ixColumn As Integer = CheckBoxColumn(CellCheckBox)
            ' Any state other than Unchecked counts as ticked, the same rule the view panel uses.
            Dim isChecked As Boolean = CellCheckBox.CheckState <> CheckState.Unchecked

            ProcessCellClick(ixRow, ixColumn, isChecked)

            UpdateChart()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the tri-state of the cell's row box and column box from its cells. Each box
    ''' becomes Indeterminate if any of its cells differs from BoxState; otherwise it takes
    ''' BoxState.
    ''' </summary>
    Private Sub ProcessCellClick(ixRow As Integer, ixColumn As Integer, isChecked As Boolean)
        Dim BoxState As CheckState = IIf(isChecked, CheckState.Checked, CheckState.Unchecked)

        ' 1. Check whether the other cells of this row or column differ from this cell
        Dim IsLastCheckboxInRow As Boolean
        ' Despite their names, these flags are True when some other cell differs, that is, when
        ' the row or column is mixed.
        Dim IsLastCheckboxInColumn As Boolean

        ' Example: with 3 columns and the cells of this row Checked, Unchecked, Checked, a Checked
        ' BoxState finds one mismatch, so the row box becomes Indeterminate.
        For ixCol As Integer = 1 To Me.m_ColumnCount
            If Me.m_CellCheckBoxes(ixRow, ixCol).CheckState <> BoxState Then
                IsLastCheckboxInRow = True
            End If
        Next

        For ixRow2 As Integer = 1 To Me.m_RowCount
            If Me.m_CellCheckBoxes(ixRow2, ixColumn).CheckState <> BoxState Then
                IsLastCheckboxInColumn = True
            End If
        Next

        ' 2. Set visibility checkbox states appropriately
        If IsLastCheckboxInRow Then
            ' A mixed row is shown as Indeterminate, which still counts as visible elsewhere in
            ' the control.
            Me.m_RowCheckBoxes(ixRow).CheckState = CheckState.Indeterminate
        Else
            Me.m_RowCheckBoxes(ixRow).CheckState = BoxState
        End If

        If IsLastCheckboxInColumn Then
            Me.m_ColumnCheckBoxes(ixColumn).CheckState = CheckState.Indeterminate
        Else
            Me.m_ColumnCheckBoxes(ixColumn).CheckState = BoxState
        End If
    End Sub
#End Region

#Region "PopupEditor click handler"
    Private Sub ViewPanel_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ViewPanel.MouseEnter
        Try
            ' Also attached to the child labels and the grid boxes. The highlight is worked out
            ' from the cursor position, not from the sender, so any of these events gives the same
            ' result.
            If Me.UpdateHighlightsWhenMouseHovers Then
                UpdateHighlight()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ViewPanel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ViewPanel.MouseLeave
        Try
            ' On leave, the cursor may already be outside the list, which clears the highlight.
            If Me.UpdateHighlightsWhenMouseHovers Then
                UpdateHighlight()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hightlight the row label based on the mouse pointer position
    ''' </summary>
    Private Sub UpdateHighlight()
        ' With no rows listed, the highlight is left as it is.
        If m_VisibleRowCount <> 0 Then
            ' Works in view panel coordinates, the same space as the label positions it is
            ' compared with.
            Dim mousePosition As Point = ViewPanel.PointToClient(Cursor.Position)
            Dim rowsTop As Integer = m_ViewRowLabels(1).Top
            Dim rowsBottom As Integer = m_ViewRowLabels(m_VisibleRowCount).Bottom
            ' When columns are listed, the hot area runs down to the last column entry, below the
            ' rows.
            If m_VisibleColumnCount > 0 Then
                rowsBottom = m_ViewColumnLabels(m_VisibleColumnCount).Bottom
            End If
            Dim rowsLeft As Integer = 0
            Dim rowsRight As Integer = m_HighlightLabel.Right
            If mousePosition.X < rowsLeft OrElse mousePosition.X >= rowsRight Then ' cursor outside items area
                SetHighlightIndex(0)
            ElseIf mousePosition.Y < rowsTop OrElse rowsBottom < mousePosition.Y Then ' cursor outside the label area
                SetHighlightIndex(0)
            Else
                ' Relies on the fixed 20-pixel pitch. Example: the first label top is 42, so Y =
                ' 75 gives (75 - 42) \ 20 + 1 = 2, the second item. A Y exactly on the bottom edge
                ' can give one past the last item, which GetLabelFromHighlightIndex maps to
                ' Nothing, so no band is shown.
                SetHighlightIndex((mousePosition.Y - rowsTop) \ Legend2D.FixedRowHeight + 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Change the row label highlight
    ''' </summary>
    Private Sub SetHighlightIndex(ByVal index As Integer)
        ' Does work only when the index changes, so mouse events within one item cause no repaint
        ' and no UpdateChart.
        If index <> m_HighlightIndex Then
            Me.ViewPanel.SuspendDrawing()
            ' Both labels are looked up before the index is stored, so the old one can be reset to
            ' white.
            Dim toUnhighlight As Label = GetLabelFromHighlightIndex(m_HighlightIndex)
            Dim toHighlight As Label = GetLabelFromHighlightIndex(index)
            m_HighlightIndex = index
            If toUnhighlight IsNot Nothing Then
                toUnhighlight.BackColor = Color.White
            End If
            If toHighlight IsNot Nothing Then
                ' The band moves to the chosen label's row, and the label takes the band's colour
                ' so that the two match.
                m_HighlightLabel.Top = toHighlight.Top
                toHighlight.BackColor = m_HighlightLabel.BackColor
                m_HighlightLabel.Visible = True
            Else
                m_HighlightLabel.Visible = False
            End If
            ' Runs between the suspend and resume calls, so an overriding UpdateChart can read
            ' HighlightedRow or HighlightedColumn while drawing is suspended.
            UpdateChart()
            Me.ViewPanel.ResumeDrawing()
        End If
    End Sub

    Private Function GetLabelFromHighlightIndex(ByVal index As Integer) As Label
        ' Index 0 falls through to m_ViewRowLabels(0), a slot that is never filled, so it also
        ' yields Nothing.
        If index < 0 OrElse index > m_VisibleRowCount + m_VisibleColumnCount Then  ' index out of range
            Return Nothing
        ElseIf index <= m_VisibleRowCount Then
            Return Me.m_ViewRowLabels(index)
        Else
            Return Me.m_ViewColumnLabels(index - m_VisibleRowCount)
        End If
    End Function

    Protected ReadOnly Property HighlightedRow As Integer
        Get
            ' Returns 0 while editing or when the highlight is not on a row. Otherwise it returns
            ' the source row from the label's Tag, not the position in the list.
            If EditPanel.Visible OrElse m_HighlightIndex <= 0 OrElse m_HighlightIndex > m_VisibleRowCount Then
                Return 0
            Else
                Dim highlightedLabel As Label = GetLabelFromHighlightIndex(m_HighlightIndex)
                If highlightedLabel Is Nothing OrElse highlightedLabel.Tag Is Nothing Then
                    Return 0
                Else
                    Return CType(highlightedLabel.Tag, Integer)
                End If
            End If
        End Get
    End Property

    Protected ReadOnly Property HighlightedColumn As Integer
        Get
            ' Column entries follow the rows in the list, so only indexes above m_VisibleRowCount
            ' can be columns.
            If EditPanel.Visible OrElse m_HighlightIndex <= m_VisibleRowCount OrElse m_HighlightIndex > m_VisibleRowCount + m_VisibleColumnCount Then
                Return 0
            Else
                Dim highlightedLabel As Label = GetLabelFromHighlightIndex(m_HighlightIndex)
                If highlightedLabel Is Nothing OrElse highlightedLabel.Tag Is Nothing Then
                    Return 0
                Else
                    Return CType(highlightedLabel.Tag, Integer)
                End If
            End If
        End Get
    End Property

    Private Sub HighlightedItem_Click(sender As Object, e As EventArgs)
        Try
            ' Both values must be read before BeginEditHandler, because they return 0 once the
            ' edit panel is showing.
            Dim row As Integer = HighlightedRow
            Dim column As Integer = HighlightedColumn
            ' Opens the full grid, then selects the clicked row or column as a cross-section.
            ' Clicking the band or a swatch away from any item just opens the editor.
            BeginEditHandler(sender, e)
            If row > 0 Then
                ProcessRowSelected(row)
                UpdateChart()
            ElseIf column > 0 Then
                ProcessColumnSelected(column)
                UpdateChart()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
#End Region
End Class
End Namespace
