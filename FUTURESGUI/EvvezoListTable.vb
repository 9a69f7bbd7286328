''' <summary>
''' A read-only grid that lists entity names from a database run, each with a type label. FillTable
''' builds a name-to-type collection from one of the run's listings. It then calls FillEntityType
''' once per database table of a reference run to label the names. The result is written into two
''' columns, TypeColumn then NameColumn. GetSelectedEntities and SelectListedNames depend on that
''' layout: the first reads names from selected rows, and the second sorts by name and selects the
''' rows whose names are in a sorted set. The SortCompare handler breaks ties on the type column by
''' comparing names.
''' </summary>
Public Class EvvezoListTable
    Inherits EvvezoDataGridView

#Region "Enums, Consts, Fields and Properties"

    ''' <summary>
    ''' Chooses which listing of the run FillTable reads the names from.
    ''' </summary>
    Public Enum ListTypes
        EntitiesWithProfiles
        EntitiesWithPayment
        EntitiesWithFlowPressure
    End Enum

#End Region

#Region "Constructor and Destructor"

    ''' <summary>
    ''' These settings make the grid display-only: nothing can be added, deleted or edited by the
    ''' user, and a click selects a whole row.
    ''' </summary>
    Public Sub New()

        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToResizeRows = False

        Me.CellBorderStyle = DataGridViewCellBorderStyle.None
        Me.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.ReadOnly = True
        Me.RowHeadersVisible = False

        Me.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DoubleBuffered(True)


    End Sub
#End Region

#Region "Public Methods"

    Public Function GetSelectedEntities() As Specialized.StringCollection
        ' There seems a bug in DatagridView (as of september 2010)
        ' when many rows are selected and control-shift key combination 
        ' is used to selected non contiguous rows. The following code repairs that bug
        Dim SelectedEntities As New Specialized.StringCollection

        ' Returns an empty collection unless the grid has the two-column layout that FillTable
        ' builds, so an unfilled grid gives no names instead of an exception.
        If Me.ColumnCount <> 2 OrElse Me.Columns(1).Name <> "NameColumn" Then
            Return SelectedEntities
        End If

        ' Reads each row's Selected flag, so names come back in row order.
        For i = 0 To Me.RowCount - 1
            If Me.Rows(i).Selected Then
                SelectedEntities.Add(CType(Me("NameColumn", i).Value, String))
            End If
        Next

        Return SelectedEntities
    End Function


    Public Sub FillTable(ByVal dbRun As FUTURES.Core.DatabaseRun, Optional ByVal referenceDBRun As FUTURES.Core.DatabaseRun = Nothing, Optional ByVal listType As ListTypes = ListTypes.EntitiesWithProfiles)
        ' We look for the option run if it exists and if we are looking for a flowpressure doesn't exist

        ' Real listing is a collection of KeyValue pair (name, entityType)
        Dim realListing As New Specialized.NameValueCollection
        ' We use references listing, which is a List of entity names (of the same type), to fill the real listing
        Dim referenceListing As List(Of String)

        ' With no reference run, the run type picks one. For example, a Scenario run labels its
        ' names from its parent run's tables. Run types not listed leave the reference as Nothing,
        ' so every Type cell stays empty.
        If referenceDBRun Is Nothing AndAlso dbRun IsNot Nothing Then
            Select Case dbRun.RunType
                Case FUTURES.Core.DatabaseRun.RunTypes.Model
                    referenceDBRun = dbRun
                Case FUTURES.Core.DatabaseRun.RunTypes.Scenario, FUTURES.Core.DatabaseRun.RunTypes.Forecast
                    referenceDBRun = dbRun.ParentRun
                Case Else
                    referenceDBRun = Nothing
            End Select
        End If

        If Not dbRun Is Nothing Then
            Select Case listType
                Case ListTypes.EntitiesWithPayment
                    ' The default branch copies the keys of EntitiesWithProfiles; these two
                    ' branches use the run's lists directly.
                    referenceListing = dbRun.EntitiesWithPayments
                Case ListTypes.EntitiesWithFlowPressure
                    referenceListing = dbRun.EntitiesWithFlowPressureRelations
                Case Else
                    referenceListing = New List(Of String)
                    referenceListing.AddRange(dbRun.EntitiesWithProfiles.Keys)
            End Select

            ' Every name starts with an empty type, and insertion order decides row order later. A
            ' repeated name still has only one key in the collection.
            For Each name As String In referenceListing
                realListing.Add(name, "")
            Next

            ' The calls run in this order, and each one overwrites earlier labels. A name found in
            ' both GUIWells and Categories therefore ends up as "Category".
            If Not (referenceDBRun Is Nothing) Then
                FillEntityType(referenceDBRun, realListing, "HCField", "GUIHCFields", "Field")
                FillEntityType(referenceDBRun, realListing, "Reservoir", "GUIReservoirs", "Reservoir")
                FillEntityType(referenceDBRun, realListing, "Node", "GUIPlatforms", "Node")
                FillEntityType(referenceDBRun, realListing, "Well", "GUIWells", "Well")
                FillEntityType(referenceDBRun, realListing, "GroupLabel", "ReportingGroup", "Reporting Group")
                FillEntityType(referenceDBRun, realListing, "Project", "Projects", "Project")
                FillEntityType(referenceDBRun, realListing, "ProjectGroup", "ProjectGroups", "Project Group")
                FillEntityType(referenceDBRun, realListing, "Name", "SpreadsheetOutputs", "User Calculation")
                FillEntityType(referenceDBRun, realListing, "Name", "Categories", "Category")
                FillEntityType(referenceDBRun, realListing, "Name", "InterTankFlows", "Inter-Tank Flow")
            End If
            ' clear the lists

            Me.ColumnCount = 0

            ' Setting ColumnCount to 0 just before removed the previous columns and rows, so
            ' refilling rebuilds the grid from scratch.
            Me.Columns.Add("TypeColumn", "Type")
            Me.Columns.Add("NameColumn", "Name")
            Me.Columns("NameColumn").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            ' Creates one row per collection entry, so row i matches entry i.
            Me.RowCount = realListing.Count


            For i = 0 To Me.RowCount - 1
                ' Item(i) is the type label and GetKey(i) is the entity name.
                Me("TypeColumn", i).Value = realListing.Item(i)
                Me("NameColumn", i).Value = realListing.GetKey(i)
            Next

            Me.AutoResizeRows()
        End If
    End Sub

    Private Sub FillEntityType(ByVal referenceDBrun As FUTURES.Core.DatabaseRun, _
        ByVal entityList As Specialized.NameValueCollection, _
        ByVal dbFieldName As String, _
        ByVal dbTableName As String, _
        ByVal entityTypeToReport As String)

        ' We look which name of the listing corresponds to a name in the database


        If Not (referenceDBrun Is Nothing) Then
            ' Finds the distinct names that the reference run has in the given table and column.
            ' Single quotes in the run ID are doubled.
            Dim sSQL As String = _
                "SELECT DISTINCT " & dbFieldName & " AS Field_Name " & _
                "FROM " & dbTableName & " " & _
                "WHERE  Run = '" & Replace(referenceDBrun.ID, "'", "''") & "'"
            Dim lrs As FUTURES.Core.FutureRecordSet
            lrs = referenceDBrun.Database.OpenReadOnlyRecordSet(sSQL)
            ' An empty result skips the loop, but the record set is still closed below.
            If Not lrs.EOF Then
                lrs.MoveFirst()
                Do Until lrs.EOF
                    Dim entityName As String
                    entityName = Core.Utilities.RemoveDBNullsFromString(lrs.Fields("Field_Name").Value, "")
                    ' Only names already in the listing get a label. Database names that are not
                    ' in the listing are ignored, because the indexer returns Nothing for a
                    ' missing key.
                    If entityList(entityName) IsNot Nothing Then
                        entityList(entityName) = entityTypeToReport
                    End If
                    lrs.MoveNext()
                Loop
            End If
            lrs.Close()
            lrs = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Compares the cells' text. When two rows tie on a column other than the name, their names
    ''' decide the order, so two "Well" rows sort alphabetically by name.
    ''' </summary>
    Private Sub EvvezoListTable_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles Me.SortCompare
        Try
            e.SortResult = String.Compare(e.CellValue1.ToString, e.CellValue2.ToString)
            If e.SortResult = 0 AndAlso e.Column.Name <> "NameColumn" Then
                e.SortResult = String.Compare(Me("NameColumn", e.RowIndex1).Value.ToString, Me("NameColumn", e.RowIndex2).Value.ToString)
            End If
            e.Handled = True
        Catch exc As Exception
            ' For example, an empty cell value that makes ToString fail ends up here.
            ErrorsFromGUI(False, exc)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the name-sorted rows and the ascending set together, like a merge, with one index into
    ''' each. This relies on both following the same ascending order.
    ''' </summary>
    Public Sub SelectListedNames(ByVal SortedNames As SortedSet(Of String))
        ' even if set sorted, we sort the datagridview

        If Not (Me.Rows.Count = 0 Or SortedNames Is Nothing) Then 'We do not try to select anything when there are no rows or no names
            ' An empty set returns before the deselect loop, so the current selection is kept.
            If SortedNames.Count = 0 Then Exit Sub 'in that unlikely case, we do not select anything
            Me.Sort(Me.Columns("NameColumn"), System.ComponentModel.ListSortDirection.Ascending) ' we sort the table by name

            Dim iRow As Integer
            Dim iListedNames As Integer
            Dim comparisonResult As Integer
            Dim sortedNamesCount = SortedNames.Count - 1
            Dim FirstDisplayedDataGridRow As Boolean = False
            ' First we deselect everything
            For iRow = 0 To Me.Rows.Count - 1
                ' Clears the selection so that only matched names end up selected.
                Me.Rows(iRow).Selected = False
            Next

            For iRow = 0 To Me.Rows.Count - 1
                Dim currentName As String = Me("NameColumn", iRow).Value.ToString
                comparisonResult = String.Compare(currentName, SortedNames.ElementAtOrDefault(iListedNames))
                ' Trace: rows A, B, C, D and set {B, D, E}. A is below B and is skipped. B matches
                ' and is selected, and the index moves to D. C is below D and is skipped. D
                ' matches and is selected. E is never reached because the rows run out.
                If comparisonResult = 0 Then
                    Me.Rows(iRow).Selected = True
                    If FirstDisplayedDataGridRow = False Then
                        ' Scrolls the first matched row to the top of the view.
                        Me.FirstDisplayedScrollingRowIndex = iRow
                        FirstDisplayedDataGridRow = True
                    End If
                    iListedNames += 1
                    ' Stops scanning once every name in the set has been used.
                    If iListedNames > sortedNamesCount Then
                        Exit For
                    End If
                ElseIf comparisonResult > 0 Then
                    ' The row name is greater than the current set name, so set names that are
                    ' missing from the grid are skipped until one is not below the row name. If
                    ' the set runs out, the scan ends.
                    Do
                        iListedNames += 1
                        'just to be sure nothing more gets selected than needed
                        If iListedNames > sortedNamesCount Then
                            Exit For
                        End If
                    Loop Until String.Compare(currentName, SortedNames.ElementAtOrDefault(iListedNames)) <= 0
                    ' After skipping, the row is selected only on an exact match. Otherwise the
                    ' row name is smaller and the row stays unselected.
                    If currentName = SortedNames.ElementAtOrDefault(iListedNames) Then ' in that case we select it
                        Me.Rows(iRow).Selected = True
                        If FirstDisplayedDataGridRow = False Then
                            Me.FirstDisplayedScrollingRowIndex = iRow
                            FirstDisplayedDataGridRow = True
                        End If
                        iListedNames += 1
                        If iListedNames > sortedNamesCount Then
                            Exit For
                        End If
                    End If
                End If ' in the other case (comparisonResult<0) the row is not listed
            Next
        End If

    End Sub


#End Region

End Class
