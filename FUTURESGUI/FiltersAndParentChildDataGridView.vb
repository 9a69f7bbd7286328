' Row filtering and a parent-child row grid for EvvezoDataGridView. Each filter registers itself
' in its grid's Filters list when constructed, and joins or leaves ActiveFilters as its text is
' set or cleared. ParentChildDataGridView makes every row a MasterParentChildDataGridViewRow, and
' each row is a master, a parent or a child. A child stores a reference to the nearest non-child
' row above it, and a parent's children are found by scanning the grid for rows that point back to
' it, so row order carries the hierarchy. Row headers show "+" or "-" to collapse or expand
' children, and deletion, insertion and row moves keep children next to their parents.
Option Explicit On
Option Infer On
Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' Pairs the filter of one column with its scenario; FilterForDgvOnColumn reads and writes it
''' through EvvezoDataGridView.FilterAndScenarioForThisColumn.
''' </summary>
Friend Class FilterAndScenarioForColumn
    Public Filter As FilterForDgvOnColumn
    Public Scenario As Core.Scenario
End Class

''' <summary>
''' 
''' Filters
''' ---------
''' 
''' A filter decides for each row of a EvvezoDataGridView whether the row is filtered out.
''' The derived classes give the text of a row that is filtered (TextToBeFiltered):
''' FilterForDgvOnColumn takes the value of the cell in its column,
''' FilterForDgvOnProperty takes the value of a property of the row's Tag.
'''
''' IsRowFilteredOut compares that text with the filter's text:
''' Is, IsNot, Contains or ContainsNot (the last two ignore case).
'''
''' Setting a text makes the filter active and adds it to the active filters of the grid;
''' clearing the text removes it from them.
''' UpdateIndicator marks the header of the filtered column.
''' </summary>
''' <remarks></remarks>  
Friend MustInherit Class FilterForDgv

    ''' <summary>
    ''' Glyph appended to a header while the filter is active; it starts as the grid's shared
    ''' FilteredGlyph.
    ''' </summary>
    Protected filterIndicator As String = EvvezoDataGridView.FilteredGlyph
    Private m_ParentDgv As EvvezoDataGridView
    Friend ReadOnly Property ParentDgv() As EvvezoDataGridView
        Get
            ParentDgv = m_ParentDgv
        End Get
    End Property

    Private m_Text As String
    Friend ReadOnly Property Text() As String
        Get
            Text = m_Text
        End Get
    End Property

    Private m_IsActive As Boolean
    Friend ReadOnly Property IsActive() As Boolean
        Get
            IsActive = m_IsActive
        End Get
    End Property

    ''' <summary>
    ''' The filter joins the grid's Filters list at once but stays inactive, and its text stays
    ''' Nothing until SetText or ClearText is called.
    ''' </summary>
    Public Sub New(ByVal OnEvvezoDataGridView As EvvezoDataGridView)
        OnEvvezoDataGridView.Filters.Add(Me)
        m_ParentDgv = OnEvvezoDataGridView
    End Sub
    ''' <summary>
    ''' The IsActive check keeps the filter in ActiveFilters only once however often the text is
    ''' set; setting "" still makes the filter active.
    ''' </summary>
    Friend Sub SetText(ByVal TextToSet As String)
        If Not IsActive Then
            m_IsActive = True
            ParentDgv.ActiveFilters.Add(Me)
        End If
        m_Text = TextToSet

    End Sub
    ''' <summary>
    ''' Leaves ActiveFilters only when active, but always resets the text to "".
    ''' </summary>
    Friend Sub ClearText()
        If IsActive Then
            m_IsActive = False
            ParentDgv.ActiveFilters.Remove(Me)
        End If
        m_Text = ""
    End Sub

    Public Enum TextFilterTypes
        tft_Is
        tft_IsNot
        tft_Contains
        tft_ContainsNot
    End Enum
    ''' <summary>
    ''' New filters default to an exact match.
    ''' </summary>
    Friend TextFilterType As TextFilterTypes = TextFilterTypes.tft_Is

    ''' <summary>
    ''' True means the row should be hidden. Is and IsNot use the = and &lt;&gt; operators, while
    ''' the Contains cases upper-case both sides first: Text "ab" with cell "xABy" gives "XABY"
    ''' containing "AB", so the row stays for tft_Contains. A TextFilterType outside the four cases
    ''' returns False.
    ''' </summary>
    Friend Function IsRowFilteredOut(ByVal RowToCheck As DataGridViewRow) As Boolean

        Dim TextOfCell As String = TextToBeFiltered(RowToCheck)
        Select Case TextFilterType
            Case TextFilterTypes.tft_Is
                If TextOfCell = Text Then
                    IsRowFilteredOut = False
                Else
                    IsRowFilteredOut = True
                End If
            Case TextFilterTypes.tft_IsNot
                If TextOfCell <> Text Then
                    IsRowFilteredOut = False
                Else
                    IsRowFilteredOut = True
                End If
            Case TextFilterTypes.tft_Contains
                If TextOfCell.ToUpper.Contains(Text.ToUpper) Then
                    IsRowFilteredOut = False
                Else
                    IsRowFilteredOut = True
                End If
            Case TextFilterTypes.tft_ContainsNot
                If Not TextOfCell.ToUpper.Contains(Text.ToUpper) Then
                    IsRowFilteredOut = False
                Else
                    IsRowFilteredOut = True
                End If
        End Select
    End Function

    Protected MustOverride ReadOnly Property TypeNameOfEntityFiltered() As String
    ''' <summary>
    ''' Order matters: ClearText and the removal from Filters both need ParentDgv, which is set to
    ''' Nothing only afterwards, so the filter cannot be used again after Delete.
    ''' </summary>
    Public Overridable Sub Delete()
        ClearText()
        ParentDgv.Filters.Remove(Me)

        m_ParentDgv = Nothing

    End Sub
    Friend MustOverride Sub UpdateIndicator()
    Protected MustOverride Function TextToBeFiltered(ByVal ForRow As DataGridViewRow) As String

    Public Overrides Function ToString() As String
        Select Case TextFilterType
            Case TextFilterTypes.tft_Is
                ToString = TypeNameOfEntityFiltered + " = " + Text
            Case TextFilterTypes.tft_IsNot
                ToString = TypeNameOfEntityFiltered + " <> " + Text
            Case TextFilterTypes.tft_Contains
                ToString = TypeNameOfEntityFiltered + " = *" + Text + "*"
            Case TextFilterTypes.tft_ContainsNot
                ToString = TypeNameOfEntityFiltered + " <> *" + Text + "*"
        End Select

    End Function
End Class
''' <summary>
''' Filters on the displayed value of one column and marks that column's header.
''' </summary>
Friend Class FilterForDgvOnColumn
    Inherits FilterForDgv

    Friend m_OnColumn As DataGridViewColumn
    ''' <summary>
    ''' Looked up on every call from the grid's per-column map, so it reflects the current scenario
    ''' of the column.
    ''' </summary>
    Public ReadOnly Property ScenarioForMyColumn() As Core.Scenario
        Get
            ScenarioForMyColumn = EvvezoDataGridView.FilterAndScenarioForThisColumn(m_OnColumn).Scenario
        End Get
    End Property
    ''' <summary>
    ''' The column must already belong to a EvvezoDataGridView, whose Filters list receives
    ''' this filter; the filter is also stored as that column's filter.
    ''' </summary>
    Public Sub New(ByVal AppliesToColumn As DataGridViewColumn)
        ' The cast requires the column to belong to an EvvezoDataGridView already; the base
        ' constructor then adds this filter to that grid's Filters.
        MyBase.New(CType(AppliesToColumn.DataGridView, EvvezoDataGridView))
        m_OnColumn = AppliesToColumn
        EvvezoDataGridView.FilterAndScenarioForThisColumn(m_OnColumn).Filter = Me
    End Sub

    Public Overrides Sub Delete()
        MyBase.Delete()
        ' Runs after the base Delete, which still needs the column; OnColumn returns Nothing
        ' afterwards.
        m_OnColumn.Tag = Nothing
        m_OnColumn = Nothing
    End Sub

    ''' <summary>
    ''' The header is rebuilt from the scenario name, or the column name when no scenario is set, so
    ''' the glyph never accumulates: column "Price" reads "Price" plus the glyph while active and
    ''' "Price" when cleared.
    ''' </summary>
    Friend Overrides Sub UpdateIndicator()
        Dim ToDisplay As String
        If IsActive Then
            ToDisplay = filterIndicator
        Else
            ToDisplay = ""
        End If
        Dim sc As Core.Scenario = ScenarioForMyColumn
        If sc Is Nothing Then
            OnColumn.HeaderText = OnColumn.Name + ToDisplay
        Else
            OnColumn.HeaderText = sc.ScenarioName + ToDisplay
        End If

    End Sub


    Protected Overrides ReadOnly Property TypeNameOfEntityFiltered() As String
        Get
            TypeNameOfEntityFiltered = OnColumn.Name
        End Get
    End Property

    Friend ReadOnly Property OnColumn() As DataGridViewColumn
        Get
            OnColumn = m_OnColumn
        End Get
    End Property
    ''' <summary>
    ''' Reads the cell by the column's current index; a cell value of Nothing counts as "", so an Is
    ''' filter with text "" keeps only empty cells.
    ''' </summary>
    Protected Overrides Function TextToBeFiltered(ByVal ForRow As DataGridViewRow) As String
        Dim val = ForRow.Cells(OnColumn.Index).Value
        If val Is Nothing Then
            TextToBeFiltered = ""
        Else
            TextToBeFiltered = val.ToString
        End If
    End Function
End Class
''' <summary>
''' Filters on a property of the object held in each row's Tag, shown in an optional indicator
''' column.
''' </summary>
Friend Class FilterForDgvOnProperty
    Inherits FilterForDgv

    Friend m_OnProperty As PropertyInfo
    ''' <summary>
    ''' Starts as "", so ToString shows " = text" until SetTypeNameOfEntityFiltered is called.
    ''' </summary>
    Private m_TypeNameOfEntityFiltered As String = ""
    Private m_ColumnForIndicator As DataGridViewColumn
    Private m_ColumnHeaderTextWhenUnfiltered As String

    ''' <summary>
    ''' Assigning a column records its header text at that moment as the unfiltered baseline, so it
    ''' should be assigned before any indicator is applied. Assigning Nothing keeps the previous
    ''' baseline.
    ''' </summary>
    Friend Property ColumnForIndicator() As DataGridViewColumn
        Get
            Return m_ColumnForIndicator
        End Get
        Set(value As DataGridViewColumn)
            m_ColumnForIndicator = value
            If m_ColumnForIndicator IsNot Nothing Then
                m_ColumnHeaderTextWhenUnfiltered = m_ColumnForIndicator.HeaderText
            End If
        End Set
    End Property
    Public Sub New(ByVal AppliesToProperty As PropertyInfo, ByVal OnEvvezoDataGridView As EvvezoDataGridView)
        MyBase.New(OnEvvezoDataGridView)
        m_OnProperty = AppliesToProperty
    End Sub

    Protected Overrides ReadOnly Property TypeNameOfEntityFiltered() As String
        Get
            Return m_TypeNameOfEntityFiltered
        End Get
    End Property

    Public Overrides Sub Delete()
        MyBase.Delete()
        m_OnProperty = Nothing
        ColumnForIndicator = Nothing
    End Sub
    Friend Sub SetTypeNameOfEntityFiltered(ByVal Type_Name As String)
        m_TypeNameOfEntityFiltered = Type_Name
    End Sub
    ''' <summary>
    ''' The new header always starts from the baseline. With baseline "Type" and text "Bond" it
    ''' becomes "Type Bond" plus the glyph for tft_Is, "Type Not Bond" plus the glyph for tft_IsNot,
    ''' and "Type" plus the glyph for either Contains case. The header is written only when it
    ''' differs.
    ''' </summary>
    Friend Overrides Sub UpdateIndicator()
        If ColumnForIndicator Is Nothing Then
            Return
        End If
        Dim sNewHeadValue As String
        sNewHeadValue = m_ColumnHeaderTextWhenUnfiltered
        If IsActive Then

            Select Case TextFilterType
                Case TextFilterTypes.tft_Is
                    sNewHeadValue &= " " & Text & filterIndicator
                Case TextFilterTypes.tft_IsNot
                    sNewHeadValue &= " " & "Not" & " " & Text & filterIndicator
                Case Else
                    sNewHeadValue &= filterIndicator
            End Select

        End If
        With ColumnForIndicator
            If Not Equals(.HeaderText, sNewHeadValue) Then .HeaderText = sNewHeadValue
        End With

    End Sub

    Friend ReadOnly Property OnProperty() As PropertyInfo
        Get
            OnProperty = m_OnProperty
        End Get
    End Property

    Protected Overrides Function TextToBeFiltered(ByVal ForRow As DataGridViewRow) As String
        ' Reads the property by reflection from the row's Tag, so each filtered row's Tag must be
        ' an object that has this property.
        Dim val = OnProperty.GetValue(ForRow.Tag)
        ' A property value of Nothing counts as "", as an empty cell does for a column filter.
        If val Is Nothing Then
            TextToBeFiltered = ""
        Else
            TextToBeFiltered = val.ToString
        End If
    End Function
End Class
''' <summary>
''' Grid whose rows form a two-level hierarchy of parents with children directly below them, plus
''' master rows.
''' </summary>
Public Class ParentChildDataGridView
    Inherits EvvezoDataGridView

    ''' <summary>
    ''' Each style is copied from RowsDefaultCellStyle when the grid is built. UpdateRowFormat
    ''' shares one instance among all rows of a kind, so changing a style changes every row of that
    ''' kind.
    ''' </summary>
    Private m_childCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle(MyBase.RowsDefaultCellStyle)
    Private m_parentCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle(MyBase.RowsDefaultCellStyle)
    Private m_MasterCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle(MyBase.RowsDefaultCellStyle)

    Public Sub New()
        ' The template makes every new row a MasterParentChildDataGridViewRow, which the casts in
        ' ParentChildRow and the loops below depend on. With user adding off, there is no new-row
        ' placeholder at the end.
        MyBase.RowTemplate = New MasterParentChildDataGridViewRow()
        MyBase.AllowUserToAddRows = False
        MyBase.AllowUserToDeleteRows = False

    End Sub
    Protected Overrides Sub OnColumnAdded(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Try
            MyBase.OnColumnAdded(e)
            ' Column sorting is turned off because a child's parent is found by position, so
            ' reordering rows would regroup them.
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Calls made through this type do nothing, which keeps the row order unchanged.
    ''' </summary>
    Public Shadows Sub Sort(ByVal dataGridViewColumn As System.Windows.Forms.DataGridViewColumn, ByVal direction As System.ComponentModel.ListSortDirection)
    End Sub
    Public Function ParentChildRow(ByVal index As Integer) As MasterParentChildDataGridViewRow
        Return CType(Me.Rows(index), MasterParentChildDataGridViewRow)
    End Function

    ''' <summary>
    ''' A selected parent takes its children with it. The Contains check skips a selected child that
    ''' was already removed along with its parent, and with no selection only the current row is
    ''' deleted.
    ''' </summary>
    Public Overrides Sub DeleteAllSelectedRows()
        If SelectedRows.Count > 0 Then
            Dim mpc As MasterParentChildDataGridViewRow
            Dim mpcY As MasterParentChildDataGridViewRow
            For Each ro As DataGridViewRow In SelectedRows
                mpcY = CType(ro, MasterParentChildDataGridViewRow)
                If Not mpcY.IsChild Then
                    For Each mpc In mpcY.ChildRows
                        Rows.Remove(mpc)
                    Next
                End If
                If Rows.Contains(ro) Then
                    Rows.Remove(ro)
                End If
            Next
        Else
            DeleteCurrentRow()
        End If
    End Sub
    ''' <summary>
    ''' Removes the current row, and all its children when it is not a child, then moves the current
    ''' cell to the nearest visible row at or above its old position.
    ''' </summary>
    Public Overrides Sub DeleteCurrentRow()
        If CurrentCell Is Nothing Then
            Return
        End If

        With CurrentCell
            Dim RowToDelete As Integer = .RowIndex
            Dim ColToReselect As Integer = .ColumnIndex
            Dim maxOkRow As Integer = RowCount - 1
            If RowToDelete < 0 OrElse RowToDelete > maxOkRow Then
                Return
            End If
            If Rows(RowToDelete).IsNewRow Then
                Return
            End If
            If Not ParentChildRow(RowToDelete).IsChild Then
                'remove children first
                maxOkRow = maxOkRow - ParentChildRow(RowToDelete).ChildRows.Count
                For Each child As MasterParentChildDataGridViewRow In ParentChildRow(RowToDelete).ChildRows
                    Rows.Remove(child)
                Next
            End If
            Rows.RemoveAt(RowToDelete)
            If RowToDelete = maxOkRow Then
                RowToDelete = RowToDelete - 1
            End If
            ' Hidden children of a collapsed parent cannot hold the current cell.
            Do While RowToDelete >= 0 AndAlso Not Rows(RowToDelete).Visible
                RowToDelete = RowToDelete - 1
            Loop
            If RowToDelete >= 0 Then
                ClearSelection()
                CurrentCell = Me(ColToReselect, RowToDelete)
                Rows(RowToDelete).Selected = True
            End If

        End With
    End Sub
    ''' <summary>
    ''' rowsToMove is keyed by row index, so First is the topmost moving row. Any move that would
    ''' leave a child at index 0 is refused, because SetAsChildRow rejects the first row.
    ''' </summary>
    Protected Overrides Function IsOkToMoveRows(ByVal rowsToMove As SortedList(Of Integer, DataGridViewRow), ByVal moveDown As Boolean) As Boolean
        If Not MyBase.IsOkToMoveRows(rowsToMove, moveDown) Then
            Return False
        End If

        Dim kvp As KeyValuePair(Of Integer, DataGridViewRow) = rowsToMove.First()
        Dim mpcrow As MasterParentChildDataGridViewRow = CType(kvp.Value, MasterParentChildDataGridViewRow)
        If moveDown Then
            If mpcrow.Index <> 0 Then
                Return True
            End If
            ' Moving the top block down lifts the first row not in the block to index 0, so that
            ' row must not be a child.
            Dim newr As DataGridViewRow = Nothing
            For Each ro As DataGridViewRow In Rows
                'find the first row that is not moved
                newr = ro
                For Each movingRow As KeyValuePair(Of Integer, DataGridViewRow) In rowsToMove
                    If movingRow.Value Is ro Then
                        newr = Nothing
                        Exit For
                    End If
                Next movingRow
                If newr IsNot Nothing Then
                    Exit For
                End If
            Next
            If CType(newr, MasterParentChildDataGridViewRow).IsChild Then
                Return False
            Else
                Return True
            End If
        Else
            ' Moving up a child that sits at index 1 would put it at index 0.
            If mpcrow.Index = 1 AndAlso mpcrow.IsChild Then
                Return False
            Else
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' The base move shifts rows without touching their links, so the relations are derived again
    ''' afterwards.
    ''' </summary>
    Protected Overrides Sub MoveAllRowsInSelection(ByVal MoveDown As Boolean)
        MyBase.MoveAllRowsInSelection(MoveDown)
        UpdateParentChildRelations()
    End Sub

    ''' <summary>
    ''' Each row keeps its kind. Children are re-linked in grid order to the nearest parent above
    ''' their new position, and masters return early from SetAsMasterRow.
    ''' </summary>
    Private Sub UpdateParentChildRelations()
        ' updates the relations between all the Parent's and Child's
        For Each mpcrow As MasterParentChildDataGridViewRow In Rows
            If mpcrow.IsMaster Then
                mpcrow.SetAsMasterRow()
            ElseIf mpcrow.IsChild Then
                mpcrow.SetAsChildRow()
            Else
                mpcrow.SetAsParentRow()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Inserts below the current row, or at the end when there is none, and returns the new index.
    ''' </summary>
    Public Overrides Function AddNewRow(Optional ByVal values() As Object = Nothing) As Integer

        Dim RowToAdd As Integer
        Dim ColToReselect As Integer
        Dim childBelow As Boolean = False
        Dim Maximum As Integer = Me.RowCount - 1
        If CurrentCell Is Nothing Then
            RowToAdd = Maximum
            ColToReselect = 0
        Else
            RowToAdd = CurrentCell.RowIndex
            ColToReselect = CurrentCell.ColumnIndex
            ' The new row joins a group when the current row is a child or has children. With a
            ' parent at 3 and its child at 4, a current cell on row 3 inserts at 4 as a child of
            ' 3, and a current cell on row 4 inserts at 5, also under 3.
            If ParentChildRow(RowToAdd).IsChild Then
                childBelow = True
            ElseIf ParentChildRow(RowToAdd).ChildRows.Count > 0 Then
                childBelow = True
            End If
        End If
        ' When there is no current cell, or its index is out of range, the row goes after the last
        ' row; on an empty grid Maximum is -1, so the row is inserted at 0 as a parent.
        If RowToAdd < 0 OrElse RowToAdd > Maximum Then
            RowToAdd = Maximum
        End If

        Dim IndexOfAddedRow As Integer = RowToAdd + 1
        If values Is Nothing Then
            Me.Rows.Insert(IndexOfAddedRow, New Object() {})
        Else
            Me.Rows.Insert(IndexOfAddedRow, values)
        End If
        ClearSelection()
        Me.CurrentCell = Me(ColToReselect, IndexOfAddedRow)
        Me.Rows(IndexOfAddedRow).Selected = True
        If childBelow Then
            ParentChildRow(IndexOfAddedRow).SetAsChildRow()
        Else
            ParentChildRow(IndexOfAddedRow).SetAsParentRow()
        End If
        Return IndexOfAddedRow
    End Function
    ''' <summary>
    ''' Scans upward from the last real row, skipping the placeholder row when user adding is on,
    ''' and throws when no non-child row exists, as on an empty grid.
    ''' </summary>
    Public Function GetLastParentIndex() As Integer
        Dim rowIndex As Integer
        Dim maxOkRow As Integer
        If AllowUserToAddRows Then
            maxOkRow = RowCount - 2
        Else
            maxOkRow = RowCount - 1
        End If
        For rowIndex = maxOkRow To 0 Step -1
            If Not ParentChildRow(rowIndex).IsChild Then
                Return rowIndex
            End If
        Next
        Throw New Core.FUTUREException("No parent rows found in " + Me.Name)
    End Function
    Protected Overrides Sub OnRowHeaderMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.OnRowHeaderMouseClick(e)
        Try
            ' Is compares references, which matches because header values are assigned from the
            ' same "+" and "-" literals, which the runtime interns. Headers holding " " or Nothing
            ' do nothing.
            If ParentChildRow(e.RowIndex).HeaderCell.Value Is "+" Then
                ParentChildRow(e.RowIndex).ExpandParentRow()
            ElseIf ParentChildRow(e.RowIndex).HeaderCell.Value Is "-" Then
                ParentChildRow(e.RowIndex).CollapseParentRow()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public ReadOnly Property ChildRowDefaultCellStyle() As DataGridViewCellStyle
        Get
            Return m_childCellStyle
        End Get
    End Property

    Public ReadOnly Property ParentRowDefaultCellStyle() As DataGridViewCellStyle
        Get
            Return m_parentCellStyle
        End Get
    End Property

    Public ReadOnly Property MasterRowDefaultCellStyle() As DataGridViewCellStyle
        Get
            Return m_MasterCellStyle
        End Get
    End Property

End Class

''' <summary>
''' A row is a child exactly when ParentRow is set; otherwise it is a master when m_IsMaster is True
''' and a parent when it is not.
''' </summary>
Public Class MasterParentChildDataGridViewRow
    Inherits DataGridViewRow


    Public ReadOnly Property ParentChildDGV() As ParentChildDataGridView
        Get
            ParentChildDGV = DirectCast(DataGridView, ParentChildDataGridView)
        End Get
    End Property
    Public ReadOnly Property IsChild() As Boolean
        Get
            If ParentRow Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Private m_IsMaster As Boolean = False

    Public ReadOnly Property IsMaster() As Boolean
        Get
            IsMaster = m_IsMaster
        End Get
    End Property

    Private m_parentRow As MasterParentChildDataGridViewRow = Nothing

    Public ReadOnly Property ParentRow() As MasterParentChildDataGridViewRow
        Get
            Return m_parentRow
        End Get
    End Property

    ''' <summary>
    ''' The base Clone does not copy the parent link, so it is copied here; m_IsMaster is not
    ''' copied, so a clone is never a master.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim dataGridViewRow1 As MasterParentChildDataGridViewRow = DirectCast(MyBase.Clone, MasterParentChildDataGridViewRow)
        dataGridViewRow1.m_parentRow = Me.m_parentRow
        Return dataGridViewRow1
    End Function

    ''' <summary>
    ''' Links the row to the nearest non-child row above it. When it was a parent, each former child
    ''' is re-linked by the same rule, and because this row is now a child they skip past it.
    ''' </summary>
    Public Sub SetAsChildRow()
        Dim formerParentRow As MasterParentChildDataGridViewRow = m_parentRow
        ' A row at index 0 has no row above that could be its parent.
        If Me.Index = 0 Then
            Throw New ApplicationException("Cannot set first row of DataGridView to child.")
        End If

        m_IsMaster = False


        Dim newParent As MasterParentChildDataGridViewRow = FindAvailableParentAbove()
        If IsChild Then
            ' Already under the same parent, the row needs no header refresh.
            If newParent Is ParentRow Then Exit Sub
            m_parentRow = newParent
        Else
            Dim formerChildren As List(Of MasterParentChildDataGridViewRow) = ChildRows
            m_parentRow = newParent
            For Each chi As MasterParentChildDataGridViewRow In formerChildren
                chi.SetAsChildRow()
            Next chi
            ' Only a former parent needs the child format; a row that was already a child has it.
            UpdateRowFormat()
        End If

        UpdateRowHeader()
        If formerParentRow IsNot Nothing Then
            formerParentRow.UpdateRowHeader()
        End If
        ' Expanding the new parent makes sure the moved row is shown.
        newParent.ExpandParentRow()
        newParent.UpdateRowHeader()

    End Sub
    ''' <summary>
    ''' Turns the row into a parent first, which detaches it from any parent and clears m_IsMaster,
    ''' then sets the master flag and format.
    ''' </summary>
    Public Sub SetAsMasterRow()
        If IsMaster Then
            Return
        End If

        SetAsParentRow()
        m_IsMaster = True
        UpdateRowFormat()
    End Sub

    ''' <summary>
    ''' When the row was a child, siblings below it under the same former parent are re-linked and
    ''' find this row as their nearest parent. With parent P at 0 and children at 1, 2 and 3,
    ''' turning row 2 into a parent moves row 3 under row 2, while row 1 stays with P.
    ''' </summary>
    Public Sub SetAsParentRow()
        m_IsMaster = False
        Dim formerParentRow As MasterParentChildDataGridViewRow
        If IsChild Then
            formerParentRow = m_parentRow
            m_parentRow = Nothing
            ' ChildRows is read after m_parentRow is cleared, so this row is not in the list.
            For Each pi As MasterParentChildDataGridViewRow In formerParentRow.ChildRows
                If pi.Index > Index Then
                    pi.SetAsChildRow()
                End If
            Next pi
        End If

        UpdateRowFormat()
        UpdateRowHeader()
        If formerParentRow IsNot Nothing Then
            formerParentRow.UpdateRowHeader()
        End If
    End Sub

    ''' <summary>
    ''' Changes only the left padding of the cell's style and keeps its other sides.
    ''' </summary>
    Public Sub IndentCellContent(ByVal cellToModify As DataGridViewCell, ByVal indentBy As Integer)
        Dim cellpad As Padding = cellToModify.Style.Padding
        cellpad.Left = indentBy
        cellToModify.Style.Padding = cellpad
    End Sub
    ''' <summary>
    ''' Throws when every row above is a child or when this is row 0.
    ''' </summary>
    Public Function FindAvailableParentAbove() As MasterParentChildDataGridViewRow
        For i As Integer = Me.Index - 1 To 0 Step -1
            Dim r As MasterParentChildDataGridViewRow = ParentChildDGV.ParentChildRow(i)
            If Not r.IsChild Then
                Return r
            End If
        Next i
        Throw New ApplicationException("No Parent Row available")
    End Function
    ''' <summary>
    ''' Built afresh on every call by scanning every row of the grid, so each call is linear in the
    ''' row count; a child always gets an empty list.
    ''' </summary>
    Public ReadOnly Property ChildRows() As List(Of MasterParentChildDataGridViewRow)
        Get
            Dim c As New List(Of MasterParentChildDataGridViewRow)
            If IsChild Then
                Return c
            End If
            For i As Integer = 0 To ParentChildDGV.RowCount - 1
                If ParentChildDGV.ParentChildRow(i).ParentRow Is Me Then
                    c.Add(ParentChildDGV.ParentChildRow(i))
                End If
            Next i
            Return c
        End Get
    End Property

    ''' <summary>
    ''' The first cell is indented 0 pixels for a master, 15 for a parent and 30 for a child, and
    ''' the row takes the grid's shared style for its kind. A row without cells is left unchanged.
    ''' </summary>
    Private Sub UpdateRowFormat()
        Dim charpercelindent As Integer = 15
        Dim formatColor As Color = Color.LightGray
        If Cells.Count < 1 Then
            Return
        End If
        If IsChild Then
            IndentCellContent(Cells(0), 2 * charpercelindent)
            Me.DefaultCellStyle = ParentChildDGV.ChildRowDefaultCellStyle
        ElseIf IsMaster Then
            IndentCellContent(Cells(0), 0)
            Me.DefaultCellStyle = ParentChildDGV.MasterRowDefaultCellStyle
        Else
            IndentCellContent(Cells(0), charpercelindent)
            Me.DefaultCellStyle = ParentChildDGV.ParentRowDefaultCellStyle
        End If
    End Sub

    ''' <summary>
    ''' A child gets no header, and a parent without children gets " ". A parent with children shows
    ''' "-" when its first child is visible and "+" when it is hidden. The header column is then
    ''' resized to fit every header.
    ''' </summary>
    Private Sub UpdateRowHeader()
        If IsChild Then
            Me.HeaderCell.Value = Nothing
        Else
            Dim Temp As List(Of MasterParentChildDataGridViewRow) = ChildRows
            If Temp.Count > 0 Then
                If Temp(0).Visible Then
                    Me.HeaderCell.Value = "-"
                Else
                    Me.HeaderCell.Value = "+"
                End If
            Else
                Me.HeaderCell.Value = " "
            End If
        End If
        ParentChildDGV.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)

    End Sub

    ''' <summary>
    ''' Shows every child and sets the header to "-" directly, without resizing the header column.
    ''' </summary>
    Public Sub ExpandParentRow()
        For Each r As MasterParentChildDataGridViewRow In ChildRows
            r.Visible = True
        Next r
        Me.HeaderCell.Value = "-"
    End Sub

    ''' <summary>
    ''' Hides every child and sets the header to "+" directly.
    ''' </summary>
    Public Sub CollapseParentRow()
        ' assumes this is a parent row
        For Each r As MasterParentChildDataGridViewRow In ChildRows
            r.Visible = False
        Next r
        Me.HeaderCell.Value = "+"
    End Sub


End Class
