' Fills the drop-down lists of the well-segment edit grid and reacts to cell edits by changing
' which cells of the edited row can be changed. Lists come from the parent model (categorisations,
' currencies, cash-flows, wells, projects, project groups, activity groups) or from fixed option
' texts. Edits pass through the CellValueChanged override, which sends each column to a per-row
' handler. Each handler reads the row's Tag as the WellProperties of that row. The "Name of
' Entity" list is filled only when the user starts editing that cell. Its list is cut back to one
' entry when a typed name is accepted as valid.
Imports System.Text.RegularExpressions
Imports FUTURES.Core


Partial Public Class TableEditWellSegmentForm
    Inherits TableEditFormUnbound


    ''' <summary>
    ''' Each column is found by its name and assigned to a combo box column, so every named column
    ''' must exist in the grid and must be a combo box column.
    ''' </summary>
    Private Sub SetupOtherComboBoxes()
        Dim cbc As DataGridViewComboBoxColumn

        'fillup combo boxes
        'Loop over categorisations
        For Each cat As Categorisation In ParentModel.CategorisationsApplyingToType(GetType(Well))
            cbc = DGVEditTable.Columns(cat.TextForTableEditColumn)
            'Blank entry
            cbc.Items.Add("")
            ' Holds the last index, not the count. With 3 categories it is 2 and the array holds 3
            ' names. With no categories it is -1, so only the blank entry is added.
            Dim numberOfCategories As Integer = cat.Categories.Count - 1
            If 0 <= numberOfCategories Then
                Dim CategoryList(numberOfCategories) As String
                For indexNumber As Integer = 0 To numberOfCategories
                    CategoryList(indexNumber) = cat.Categories(indexNumber).Name
                Next
                cbc.Items.AddRange(CategoryList)
            End If
        Next

        ' Unlike the categorisation columns, the currency and cash-flow lists get no blank entry.
        cbc = DGVEditTable.Columns("Currency")
        For Each currency As String In ParentModel.Currencies
            cbc.Items.Add(currency)
        Next
        cbc = DGVEditTable.Columns("Cash-Flow")
        For Each cashFlow As String In ParentModel.CashFlows
            cbc.Items.Add(cashFlow)
        Next

        cbc = DGVEditTable.Columns("Inflow Equation")
        cbc.Items.AddRange({"Linear/Vogel", "GasPseudoPressure"})

        cbc = DGVEditTable.Columns("Pressure Datum Shift Option")
        cbc.Items.AddRange({"User specified", "Honor last prior historical", "Honor last prior well-test"})
        ' These option texts must match the literal compared in SetEnablingForMinTglrOption, where
        ' only "User specified" unlocks the value cell.
        cbc = DGVEditTable.Columns("Min TGLR Option")
        cbc.Items.AddRange({"User specified", "Honor last prior historical", "Honor last prior well-test"})
        cbc = DGVEditTable.Columns("THP Limit Option")
        cbc.Items.AddRange({"User specified", "Honor last prior historical", "Honor last prior well-test"})
        cbc = DGVEditTable.Columns("Local Reservoir Pressure Option")
        cbc.Items.AddRange({"From Reservoir", "From Well Table BHP", "From Well Table THP"})

        cbc = DGVEditTable.Columns("Production Model")
        cbc.Items.AddRange({"Share of Reservoir Model", "Well Table", "Oil/gas/water Decline", "Gas Decline", "Constant II"})

        cbc = DGVEditTable.Columns("Decline Fit Method")
        cbc.Items.AddRange({"Autofit to historical data", "Autofit to welltest data", "Manually fit"})

        cbc = DGVEditTable.Columns("Primary Control")
        cbc.Items.AddRange({"Rates", "Pressures"})

        cbc = DGVEditTable.Columns("Profile Type")
        cbc.Items.AddRange({"Simple", "Infill", "Incremental"})

        cbc = DGVEditTable.Columns("Accelerate from / Increment to")
        cbc.Items.AddRange({"Reservoir", "Node (all wells)", "Node (direct descendent wells)", "Node (all wells) With Same Reservoir", "Node (direct descendent wells) With Same Reservoir",
                           "Individual well"})

        cbc = DGVEditTable.Columns("Name of Single Well for Acc./Incr.")
        ' Sorting is turned off so the blank entry stays first. The SortedSet already orders the
        ' names alphabetically and drops a name that occurs in more than one reservoir.
        cbc.Sorted = False
        Dim setOfWells As New SortedSet(Of String)
        For Each Reservoir As Reservoir In ParentModel.Reservoirs
            For Each Well As Well In Reservoir.WellSegments
                ' Infill wells are left out of the list of wells that can be picked for
                ' acceleration or increment.
                If Not Well.ProfileType = Well.ProfileTypes.Infill Then setOfWells.Add(Well.Name)
            Next
        Next
        cbc.Items.Add("")
        cbc.Items.AddRange(setOfWells.ToArray)

        cbc = DGVEditTable.Columns("Join of Table to History")
        cbc.Sorted = False
        ' The join options are shown by the description text of their enum values.
        cbc.Items.AddRange({TableFromDbProfile.TableJoinOptions.StandardJoin.GetEnumDescription, TableFromDbProfile.TableJoinOptions.SpecifyPoints.GetEnumDescription})

        cbc = DGVEditTable.Columns("Table Look-up By")
        cbc.Items.AddRange({"Cumulative Oil", "Cumulative Prod Gas ", "Operating Days", "Cumulative Inj Gas", "Cumulative Inj Water"})

        cbc = DGVEditTable.Columns("Decline Liquid Calculation")
        ' These three texts come from fields of the class rather than from literals written here.
        cbc.Items.AddRange({cutDeclineString, rateDeclineString, indepRateAndCutString})

        cbc = DGVEditTable.Columns("Oil-cut Decline Curve Type")
        cbc.Items.AddRange({"Exponential", "Hyperbolic", "Harmonic", "C-curve"})

        cbc = DGVEditTable.Columns("Oil-rate Decline Curve Type")
        cbc.Items.AddRange({"Exponential", "Hyperbolic", "Harmonic", "C-curve"})

        cbc = DGVEditTable.Columns("Type of Gas Calculation")
        cbc.Items.AddRange({"FGLR trend", "Gas-rate decline", "GOR trend"})

        cbc = DGVEditTable.Columns("Gas-rate Decline Curve Type")
        cbc.Items.AddRange({"Exponential", "Hyperbolic", "Harmonic", "C-curve"})

        cbc = DGVEditTable.Columns("Water-cut Start Option")
        cbc.Items.AddRange({"User specified", "Honor last prior historical", "Honor last prior well-test"})

        cbc = DGVEditTable.Columns("Liquid-rate Start Option")
        cbc.Items.AddRange({"User specified", "Honor last prior historical", "Honor last prior well-test"})

        cbc = DGVEditTable.Columns("Oil-rate Start Option")
        cbc.Items.AddRange({"User specified", "Honor last prior historical", "Honor last prior well-test"})

        cbc = DGVEditTable.Columns("Gas-rate Start Option")
        cbc.Items.AddRange({"User specified", "Honor last prior historical", "Honor last prior well-test"})

        cbc = DGVEditTable.Columns("CGR/WGR Start Option")
        cbc.Items.AddRange({"User specified", "Honor last prior historical", "Honor last prior well-test"})

        cbc = DGVEditTable.Columns("GOR Start Option")
        cbc.Items.AddRange({"User specified", "Honor last prior historical", "Honor last prior well-test"})

        cbc = DGVEditTable.Columns("Project")
        Dim numberOfProjects As Integer = ParentModel.Projects.Count
        ' The array is one longer than the project count because index 0 holds a single-space
        ' blank entry. With 2 projects it holds " ", the first project's name and the second
        ' project's name, which is why index i reads project i - 1.
        Dim ProjectList(numberOfProjects) As String
        ProjectList(0) = " "
        For indexNumber As Integer = 1 To numberOfProjects
            ProjectList(indexNumber) = ParentModel.Projects(indexNumber - 1).Name
        Next
        cbc.Items.AddRange(ProjectList)

        ' The project-group column is only filled when the model says these controls are shown to
        ' the user. It also starts with a single-space blank.
        If ParentModel.ShowProjectGroupOverridingControlsToUser Then
            cbc = DGVEditTable.Columns("Project Group Overriding")
            cbc.Items.Add(" ")
            Dim ProjectGroupList As New List(Of String)
            For Each ProjectGroup As ProjectGroup In ParentModel.ProjectGroups
                ProjectGroupList.Add(ProjectGroup.Name)
            Next
            cbc.Items.AddRange(ProjectGroupList.ToArray)
        End If

        'avtivity groups
        Dim activityGroupColumn As DataGridViewComboBoxColumn = DGVEditTable.Columns("Activity Group")
        ' The empty entry is what lets ActivityGroupChanged treat a well as having no group and
        ' free its start date.
        activityGroupColumn.Items.Add("")
        For Each activityGroup In ParentModel.ActivityGroups
            activityGroupColumn.Items.Add(activityGroup.Name)
        Next
        ' The link column only offers the two fixed anchor choices.
        Dim activityLinkComboItems As DataGridViewComboBoxCell.ObjectCollection = CType(DGVEditTable.Columns("Activity Group Link"), DataGridViewComboBoxColumn).Items
        activityLinkComboItems.Add("Link to Group Start")
        activityLinkComboItems.Add("Link to Group End")

    End Sub

    ''' <summary>
    ''' Only wells in the Working approval state are restyled. Checked resets the row style to the
    ''' grid default, and unchecked applies the grid's disabled style. The checkbox value is used
    ''' directly as a Boolean.
    ''' </summary>
    Private Sub WellEnabledChanged(ByVal RowIndex As Integer)
        Dim wp As WellProperties = DirectCast(DGVEditTable.Rows(RowIndex).Tag, WellProperties)
        Dim indexEnableColumn As Integer = DGVEditTable.Columns("Enabled").Index
        If wp.Well.ApprovalStatus = EntityInModel.ApprovalStates.Working Then
            If DGVEditTable.Item(indexEnableColumn, RowIndex).Value Then
                DGVEditTable.Rows(RowIndex).DefaultCellStyle = Nothing
            Else
                DGVEditTable.Rows(RowIndex).DefaultCellStyle = DGVEditTable.DisabledEntityCellStyle
            End If
        End If
    End Sub

    ''' <summary>
    ''' The base handler always runs first. The rest is skipped while a row is being loaded from its
    ''' entity, so loading does not fire the enabling logic. Errors are reported through
    ''' ErrorsFromGUI instead of escaping the event.
    ''' </summary>
    Protected Overrides Sub dgvEditTable_CellValueChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            MyBase.dgvEditTable_CellValueChanged(sender, e)
            If m_ReadingRowDataFromEntity Then Exit Sub
            Select Case e.ColumnIndex
                ' Column indexes are looked up on every change. The first Case whose index matches
                ' wins.
                Case DGVEditTable.Columns("Enabled").Index
                    WellEnabledChanged(e.RowIndex)
                Case DGVEditTable.Columns("Read from Historical").Index
                    ReadFromHistoricalChanged(e.RowIndex)
                ' These columns are listed only so that they match a Case and do nothing.
                Case DGVEditTable.Columns("Primary Control").Index, DGVEditTable.Columns("Tubing Name").Index
                    'do nothing
                Case DGVEditTable.Columns("Name of Spectre").Index
                    RunNameChanged(e.RowIndex)
                Case DGVEditTable.Columns("Name of Entity").Index
                'do nothing
                Case DGVEditTable.Columns("Profile Type").Index, DGVEditTable.Columns("Production Model").Index, DGVEditTable.Columns("Decline Fit Method").Index, DGVEditTable.Columns("Adjustable Table").Index, DGVEditTable.Columns("Join of Table to History").Index, DGVEditTable.Columns("Decline Liquid Calculation").Index,
                     DGVEditTable.Columns("Oil-cut Decline Curve Type").Index, DGVEditTable.Columns("Oil-rate Decline Curve Type").Index, DGVEditTable.Columns("Type of Gas Calculation").Index, DGVEditTable.Columns("Gas-rate Decline Curve Type").Index, DGVEditTable.Columns("Water-cut Start Option").Index, DGVEditTable.Columns("Liquid-rate Start Option").Index,
                     DGVEditTable.Columns("Oil-rate Start Option").Index, DGVEditTable.Columns("Gas-rate Start Option").Index, DGVEditTable.Columns("GOR Start Option").Index
                    ' Every setting that affects which production-model inputs apply is routed to
                    ' one place that recomputes the enabling for the whole row.
                    SetEnablingForProductionModel(e.RowIndex)
                Case DGVEditTable.Columns("Activity Group").Index
                    ActivityGroupChanged(e.RowIndex)
                Case DGVEditTable.Columns("Min TGLR Option").Index
                    SetEnablingForMinTglrOption(e.RowIndex)
            End Select
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the entity list of the "Name of Entity" cell on demand, from the run named in the same
    ''' row's "Name of Spectre" cell. Row -1, the header, is excluded.
    ''' </summary>
    Protected Sub dgvEditTable_CellBeginEdit(sender As System.Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles m_dgvEditTable.CellBeginEdit
        Try
            If e.ColumnIndex = DGVEditTable.Columns("Name of Entity").Index And e.RowIndex >= 0 Then

                Dim criticalRow As DataGridViewRow = DGVEditTable.Rows(e.RowIndex)
                Dim cbc As DataGridViewComboBoxCell = DirectCast(criticalRow.Cells("Name of Entity"), DataGridViewComboBoxCell)
                Dim dr As DatabaseRun = ParentModel.Database.DatabaseRunFromLongName(CStr(criticalRow.Cells("Name of Spectre").Value))
                If dr IsNot Nothing Then
                    'lots of cells to fill - OK to add to the current items
                    If cbc.Items.Count <= 1 Then
                        Dim EnteredValue As Object = cbc.Value
                        ' The value is cleared while the items change and then put back, so the
                        ' cell is never left holding a value the grid cannot find among its items.
                        cbc.Value = Nothing
                        FillEntityNameComboBoxCell(dr, cbc.Items)
                        cbc.Value = EnteredValue
                    End If
                Else

                    ' When no run matches the name, the list is reduced to a single blank entry.
                    FillComboBoxCellWithSingleValue(cbc, "")

                End If

            End If
            'catch anything else
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Called for a typed value that is not among the cell's items. For the entity column, the
    ''' value is accepted when the row's run has an entity with that name. The items are then
    ''' replaced by that single name, so the next CellBeginEdit sees one item and fills the full
    ''' list again. Every other case returns False.
    ''' </summary>
    Protected Overrides Function IsApparentlyInvalidEntryValidForComboBoxAfterCompleteFillOfItems(ByVal ValueToCheck As String, ByVal ComboBoxCell As DataGridViewComboBoxCell) As Boolean

        IsApparentlyInvalidEntryValidForComboBoxAfterCompleteFillOfItems = False

        If ComboBoxCell.ColumnIndex = DGVEditTable.Columns("Name of Entity").Index Then
            Dim criticalRow As DataGridViewRow = DGVEditTable.Rows(ComboBoxCell.RowIndex)
            Dim dr As DatabaseRun = ParentModel.Database.DatabaseRunFromLongName(CStr(criticalRow.Cells("Name of Spectre").Value))
            If dr IsNot Nothing Then
                If dr.EntitiesWithProfiles.ContainsKey(ValueToCheck) Then
                    ComboBoxCell.Items.Clear()
                    ComboBoxCell.Items.Add(ValueToCheck)
                    Return True
                End If
            End If
        End If

    End Function

    Private Sub ReadFromHistoricalChanged(ByVal RowIndex As Integer)
        Dim wellProperties As WellProperties = DirectCast(DGVEditTable.Rows(RowIndex).Tag, WellProperties)
        ' When the box is checked, the start volumes come from history and are locked. The start
        ' date is locked and set to the termination date only when history exists at run start.
        ' Otherwise it is freed, but only when no implementation work owns it.
        If DGVEditTable.Rows(RowIndex).Cells("Read from Historical").Value Then
            With DGVEditTable
                DisableCell(.Columns("Oil at start").Index, RowIndex)
                DisableCell(.Columns("Total Gas at start").Index, RowIndex)
                DisableCell(.Columns("Water at start").Index, RowIndex)

                If wellProperties.Well.HistoricalProductionExistsAtRunStart Then
                    DisableCell(.Columns("Date on stream").Index, RowIndex)
                    .Rows(RowIndex).Cells("Date on stream").Value = wellProperties.TerminationDate
                ElseIf wellProperties.ImplementationWork Is Nothing Then
                    EnableCell(.Columns("Date on stream").Index, RowIndex)
                End If
            End With
        Else
            With DGVEditTable
                EnableCell(.Columns("Oil at start").Index, RowIndex)
                EnableCell(.Columns("Total Gas at start").Index, RowIndex)
                EnableCell(.Columns("Water at start").Index, RowIndex)

                ' Unchecking frees the start volumes, but the start date stays locked if
                ' implementation work owns it.
                If wellProperties.ImplementationWork Is Nothing Then
                    EnableCell(.Columns("Date on stream").Index, RowIndex)
                End If
            End With
        End If
    End Sub

    Private Sub SetEnablingForMinTglrOption(ByVal RowIndex As Integer)
        ' Only "User specified" unlocks the value cell. A Nothing value makes ToString raise,
        ' which the caller's Catch reports.
        If DGVEditTable.Rows(RowIndex).Cells("Min TGLR Option").Value.ToString = "User specified" Then
            EnableCell(DGVEditTable.Columns("Min TGLR (for gaslift)").Index, RowIndex)
        Else
            DisableCell(DGVEditTable.Columns("Min TGLR (for gaslift)").Index, RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' The cases are checked in order of precedence. Implementation work locks the date, currency,
    ''' cash-flow and activity-group cells. Historical production at run start locks the first
    ''' three. Otherwise the activity-group rule decides.
    ''' </summary>
    Private Sub SetEnablingForActivityGroupAndProductionDate(ByVal RowIndex As Integer)
        Dim criticalRow As DataGridViewRow = DGVEditTable.Rows(RowIndex)
        Dim wellProperties As WellProperties = DirectCast(criticalRow.Tag, WellProperties)
        If Not (wellProperties.ImplementationWork Is Nothing) Then
            criticalRow.Cells("Date on stream").ReadOnly = True
            ' The tooltip names the sequence that owns the date, taken from the implementation
            ' work's parent sequence.
            criticalRow.Cells("Date on stream").ToolTipText = "Fixed in sequence " & wellProperties.ImplementationWork.ParentSequenceProperties.Name
            criticalRow.Cells("Currency").ReadOnly = True
            criticalRow.Cells("Cash-Flow").ReadOnly = True
            SetActivityGroupColumnsAsReadOnly(criticalRow)
        ElseIf wellProperties.Well.HistoricalProductionExistsAtRunStart Then
            criticalRow.Cells("Date on stream").ReadOnly = True
            criticalRow.Cells("Date on stream").ToolTipText = "Drilling and start-up fixed from HISTORICAL data)"
            criticalRow.Cells("Currency").ReadOnly = True
            criticalRow.Cells("Cash-Flow").ReadOnly = True
            ' A historical well that already belongs to an activity group keeps its group cells
            ' editable. They are only locked when it has no group.
            If wellProperties.Well.ActivityGroup Is Nothing Then
                SetActivityGroupColumnsAsReadOnly(criticalRow)
            End If
        Else
            ActivityGroupChanged(RowIndex)
        End If
    End Sub

    Private Sub ActivityGroupChanged(ByVal RowIndex As Integer)
        Dim criticalRow As DataGridViewRow = DGVEditTable.Rows(RowIndex)
        Dim wellProperties As WellProperties = DirectCast(criticalRow.Tag, WellProperties)
        ' Does nothing for wells whose date is already fixed by implementation work or history, so
        ' it cannot undo the locks set above.
        If wellProperties.ImplementationWork Is Nothing AndAlso Not wellProperties.Well.HistoricalProductionExistsAtRunStart Then
            ' A blank or whitespace group leaves the date free and locks the link and lag cells.
            ' Any group name fixes the date and unlocks link and lag.
            If String.IsNullOrWhiteSpace(CStr(criticalRow.Cells("Activity Group").Value)) Then
                criticalRow.Cells("Date on stream").ReadOnly = False
                criticalRow.Cells("Activity Group Link").ReadOnly = True
                criticalRow.Cells("Activity Group Lag").ReadOnly = True
            Else
                criticalRow.Cells("Date on stream").ReadOnly = True
                criticalRow.Cells("Date on stream").ToolTipText = "Fixed in Activity Group"
                criticalRow.Cells("Activity Group Link").ReadOnly = False
                criticalRow.Cells("Activity Group Lag").ReadOnly = False
            End If
        End If
    End Sub

End Class
