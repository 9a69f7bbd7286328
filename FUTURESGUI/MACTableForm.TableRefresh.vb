' Keeps the three approval grids (wells, nodes, modifications) in step with the model, either by
' rebuilding them fully or by refreshing their rows. Work is driven by two model events.
' UserActionCompleted acts on the pending-refresh flags set by SetRefreshRequired and
' SetFullRefreshRequired. ApprovalsFullRefreshNeeded always forces a full rebuild. A full rebuild
' runs per grid: it clears the grid, recreates its summary, columns and rows, then restores the
' previous sort and current cell. SuspendRefresh blocks full rebuilds, and clearing it through
' UpdateGUIRefreshState or F5 triggers one at once.
Imports System.Runtime.InteropServices
Imports FUTURES.Core

Partial Class MACTableForm
    Inherits ModelViewControl



#Region "Helper Functions"


    ''' <summary>
    ''' Its UserActionCompleted and ApprovalsFullRefreshNeeded events are the entry points for the
    ''' refresh handlers below.
    ''' </summary>
    Private WithEvents m_Model As Core.Model


#End Region

#Region "ModelViewControl overloads"

    ''' <summary>
    ''' Passing True suspends full rebuilds. Passing False clears the suspension and immediately
    ''' rebuilds all three grids through the property setter.
    ''' </summary>
    Friend Overrides Sub UpdateGUIRefreshState(newValue As Boolean)
        'MAC table GUI control overrides this to avoid having to query the database about approvals when nothing is actually going to be displayed on the screen.
        SuspendRefresh = newValue
    End Sub

    ''' <summary>
    ''' Setting False always runs FullTableRefresh, even when the value was already False. Setting
    ''' True only stores the flag, and each per-grid full refresh then exits early.
    ''' </summary>
    Private Property SuspendRefresh As Boolean
        Get
            Return m_SuspendRefresh
        End Get
        Set(value As Boolean)
            m_SuspendRefresh = value
            If m_SuspendRefresh = False Then
                FullTableRefresh()
            End If
        End Set
    End Property

    Private Sub MACTableForm_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            ' F5 clears the suspension, which rebuilds all grids immediately.
            If e.KeyCode = Keys.F5 Then
                SuspendRefresh = False 'Allow GUI during RUN to remove the grey scren 
            End If
        Catch ex As Exception
            Call ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub frmMACTable_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Sub ClearTables()
        ClearTables(WellsDGV)
        ClearTables(NodesDGV)
        ClearTables(ModificationsDGV)
    End Sub

    ''' <summary>
    ''' For the wells grid, the summary grid is reset to a single column with no rows.
    ''' UpdateUnitLabels later writes rows 0, 1, 2 and 4 of it, so those rows must exist again
    ''' before it runs.
    ''' </summary>
    Public Sub ClearTables(DGVToRefresh As EvvezoDataGridView)
        DGVToRefresh.ColumnCount = 0
        DGVToRefresh.RowCount = 0

        If DGVToRefresh Is WellsDGV Then
            dgvWellSummary.ColumnCount = 1
            dgvWellSummary.RowCount = 0
        End If
    End Sub

    ''' <summary>
    ''' If no tab is selected, this selects the wells tab as a side effect. A selected tab other
    ''' than the three known ones throws.
    ''' </summary>
    Public Function GetActiveDGV() As EvvezoDataGridView
        Dim selectedTabPage As TabPage = TabControl1.SelectedTab
        If selectedTabPage Is Nothing Then
            TabControl1.SelectedTab = WellsTabPage
            selectedTabPage = WellsTabPage
        End If

        If selectedTabPage Is WellsTabPage Then
            Return WellsDGV
        ElseIf selectedTabPage Is NodesTabPage Then
            Return NodesDGV
        ElseIf selectedTabPage Is ModificationsTabPage Then
            Return ModificationsDGV
        End If

        Throw New FUTUREException("No valid Approval Table found. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
    End Function

    ''' <summary>
    ''' Maps a main grid to its approval filter and throws for any other grid.
    ''' </summary>
    Friend Function ApprovalFilterForMainDgv(Dgv As EvvezoDataGridView) As FilterForDgvOnProperty
        If Dgv Is WellsDGV Then
            Return WellApprovalFilter
        ElseIf Dgv Is NodesDGV Then
            Return NodeApprovalFilter
        ElseIf Dgv Is ModificationsDGV Then
            Return ModificationApprovalFilter
        Else
            Throw New ApplicationException("No valid Approval Filter found. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End If
    End Function

    ''' <summary>
    ''' Unlike the other grid lookups, this returns Nothing for an unknown grid instead of throwing,
    ''' so callers must check the result.
    ''' </summary>
    Private Function GetDGVInfo(mainDGV As EvvezoDataGridView) As DGVInfo
        If mainDGV Is WellsDGV Then
            Return WellsDGVInfo
        ElseIf mainDGV Is NodesDGV Then
            Return NodesDGVInfo
        ElseIf mainDGV Is ModificationsDGV Then
            Return ModificationsDGVInfo
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' With no model the count is 1, so a full refresh still goes ahead. With a model but no
    ''' Scenarios it is 0, which makes FullTableRefresh stop before touching the grid. Otherwise it
    ''' is the scenario count, for example 3 for three scenarios.
    ''' </summary>
    Private Sub RefreshNumberOfRunScenarios()
        If ParentModel Is Nothing Then
            m_NumberOfRunScenarios = 1
        ElseIf ParentModel.Scenarios Is Nothing Then
            m_NumberOfRunScenarios = 0
        Else
            m_NumberOfRunScenarios = ParentModel.Scenarios.Count
        End If
    End Sub

    Private Sub SetRefreshRequired()
        m_RefreshRequired = True
    End Sub

    ''' <summary>
    ''' Sets both flags, so the UserActionCompleted handler takes the full-rebuild branch.
    ''' </summary>
    Private Sub SetFullRefreshRequired()
        m_FullRefreshRequired = True
        m_RefreshRequired = True
    End Sub


    ''' <summary>
    ''' A pending full refresh takes priority. Otherwise rows are refreshed in all three grids, but
    ''' the approval table and filters are updated only for the active grid. If an exception is
    ''' thrown, the flag resets below are skipped, so the next event retries.
    ''' </summary>
    Private Sub m_ParentRun_GuiNeedsUpdating(sender As Object, e As FUTURESEventArgs) Handles m_Model.UserActionCompleted
        Try
            If m_FullRefreshRequired Then
                FullTableRefresh()
            ElseIf m_RefreshRequired Then
                ' Fetched before the row refresh, and it may switch to the wells tab when none is
                ' selected.
                Dim ActiveDgv As EvvezoDataGridView = GetActiveDGV()
                RefreshTableRows()
                UpdateApprovalTable(ActiveDgv)
                RefreshAllRowsReservesAndCumsAtStart_Async()
                ActiveDgv.ApplyFilters()
            End If

            m_FullRefreshRequired = False
            m_RefreshRequired = False

        Catch ex As Exception
            Call ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub m_model_ApprovalsFullRefreshNeeded(sender As Object, e As FUTURESEventArgs) Handles m_Model.ApprovalsFullRefreshNeeded
        Try
            FullTableRefresh()
        Catch ex As Exception
            Call ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The async reserves and cumulatives refresh starts right after the wells grid is rebuilt,
    ''' before the nodes and modifications grids.
    ''' </summary>
    Friend Sub FullTableRefresh()
        FullTableRefresh(WellsDGV)
        RefreshAllRowsReservesAndCumsAtStart_Async()
        FullTableRefresh(NodesDGV)
        FullTableRefresh(ModificationsDGV)
    End Sub

    Private Sub FullTableRefresh(DGVToRefresh As EvvezoDataGridView)
        Dim rowIndex, cellIndex, oldSortColumnIndex As Integer
        Dim cellWasValid As Boolean
        Dim mSortOrder As SortOrder
        Dim previousCursor As Cursor
        Dim layoutSuspended As Boolean

        Try
            If SuspendRefresh = True OrElse ParentModel.IsClosing Then
                Exit Sub
            End If

            ' Reset in Finally on every path, including early exits and errors.
            m_initializing = True

            SuspendLayout()
            layoutSuspended = True
            ' previousCursor records whether the wait cursor is still showing. Finally restores
            ' the default only if it is still WaitCursor, which happens when an exception occurs
            ' before the normal reset.
            previousCursor = Cursors.WaitCursor
            SetMicePointers(previousCursor)

            ' The sort column index is captured before ClearTables drops the columns, and is
            ' reused after the rebuild on the assumption that the column order is unchanged.
            mSortOrder = DGVToRefresh.SortOrder
            If mSortOrder <> SortOrder.None Then
                oldSortColumnIndex = DGVToRefresh.SortedColumn.Index
            End If

            If DGVToRefresh.CurrentCell IsNot Nothing Then
                rowIndex = DGVToRefresh.CurrentCell.RowIndex
                cellIndex = DGVToRefresh.CurrentCell.ColumnIndex
                cellWasValid = True
            Else
                cellWasValid = False
            End If

            RefreshNumberOfRunScenarios()

            ' With zero scenarios the grid keeps its old contents and is not cleared. Finally
            ' still resumes the layout.
            If m_NumberOfRunScenarios = 0 Then
                previousCursor = Cursors.Default
                SetMicePointers(previousCursor)
                Exit Sub
            End If

            ' The order matters. Unit labels need the header columns and summary rows created
            ' first, and sorting comes after filtering on the fresh rows.
            ClearTables(DGVToRefresh)
            CreateSummaryTable(DGVToRefresh)
            CreateColumns(DGVToRefresh)
            RefreshTableRows(DGVToRefresh)
            UpdateUnitLabels(DGVToRefresh)
            DGVToRefresh.ApplyFilters()

            Select Case mSortOrder
                Case SortOrder.Ascending
                    DGVToRefresh.Sort(DGVToRefresh.Columns(oldSortColumnIndex), System.ComponentModel.ListSortDirection.Ascending)
                Case SortOrder.Descending
                    DGVToRefresh.Sort(DGVToRefresh.Columns(oldSortColumnIndex), System.ComponentModel.ListSortDirection.Descending)
            End Select

            ' A stale position is silently ignored. For example, a cell on row 10 when only 8 rows
            ' remain throws, and the exception is swallowed.
            If cellWasValid Then
                Try
                    DGVToRefresh.CurrentCell = DGVToRefresh.Item(cellIndex, rowIndex)
                Catch ex As Exception
                End Try
            End If
            ResumeLayout()
            ' Cleared so that Finally does not resume the layout a second time.
            layoutSuspended = False

            'set default widths on those MoC columns that have auto resizing OFF (i.e. width set via a layout)
            For Each col As DataGridViewColumn In DGVToRefresh.Columns
                ' Columns with no auto sizing are given the default width. Auto-sized columns keep
                ' their computed width.
                If col.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet OrElse col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None Then
                    col.Width = DEFAULT_COL_WIDTH
                End If
            Next

            ' Headers and the summary are adjusted only after the column widths are final.
            AdjustHeaderColumns(DGVToRefresh)

            UpdateSummaryTable(DGVToRefresh)

            previousCursor = Cursors.Default
            SetMicePointers(previousCursor)


        Catch ex As Exception
            Call ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            If layoutSuspended Then
                ResumeLayout()
            End If
            If previousCursor Is Cursors.WaitCursor Then
                SetMicePointers(Cursors.Default)
            End If
            m_initializing = False
        End Try
    End Sub

    ''' <summary>
    ''' Only the wells grid has unit-dependent labels, so this does nothing for the other grids.
    ''' Summary row 3 is left untouched.
    ''' </summary>
    Public Sub UpdateUnitLabels(DGVToRefresh As EvvezoDataGridView)
        Dim UnitsLabel As UnitsLabel = ParentModel.Units_Label

        If DGVToRefresh Is WellsDGV Then
            WellsHeadersDGV.Columns("clmCumulatives").HeaderText = "Cumulative Production/Injection (" + UnitsLabel.LiqVolume + ", " + UnitsLabel.GasVolume + ")"
            WellsHeadersDGV.Columns("clmHistoricalRates").HeaderText = "Last Historical Rates (" + UnitsLabel.LiqRate + ", " + UnitsLabel.GasRate_k + " operating)"
            WellsHeadersDGV.Columns("clmOilReserves").HeaderText = "Oil Remaining (" + UnitsLabel.LiqVolume + ")"
            WellsHeadersDGV.Columns("clmGasReserves").HeaderText = "Gas Remaining (" + UnitsLabel.GasVolume + ")"
            WellsHeadersDGV.Columns("clmOilStartingRates").HeaderText = "Oil/InjWater Starting Rates (" + UnitsLabel.LiqRate + " operating)"
            WellsHeadersDGV.Columns("clmGasStartingRates").HeaderText = "Gas/InjGas Starting Rates (" + UnitsLabel.GasRate_k + " operating)"

            dgvWellSummary.Rows(0).Cells(0).Value = "STOIIP/ Total GIIP (" + UnitsLabel.LiqVolume + "/" + UnitsLabel.GasVolume + ")"
            dgvWellSummary.Rows(1).Cells(0).Value = "Solution GIIP (" + UnitsLabel.GasVolume + ")"
            dgvWellSummary.Rows(2).Cells(0).Value = "Cumulative Production (" + UnitsLabel.LiqVolume + "/" + UnitsLabel.GasVolume + ")"
            dgvWellSummary.Rows(4).Cells(0).Value = "Ultimate Recovery (" + UnitsLabel.LiqVolume + "/" + UnitsLabel.GasVolume + ")"
        End If
        UnitsLabel = Nothing
    End Sub

    Friend Sub RefreshTableRows()
        RefreshTableRows(WellsDGV)
        RefreshTableRows(NodesDGV)
        RefreshTableRows(ModificationsDGV)
    End Sub

    ''' <summary>
    ''' Throws for an unknown grid. The modification count comes from NumberOfModifications rather
    ''' than from the collection returned by GetEntitiesInModel.
    ''' </summary>
    Public Function GetEntityCountInModel(DGVToRefresh As EvvezoDataGridView) As Integer
        If DGVToRefresh Is WellsDGV Then
            Return ParentModel.WellElements().Count
        ElseIf DGVToRefresh Is NodesDGV Then
            Return ParentModel.NonBaseNodes().Count
        ElseIf DGVToRefresh Is ModificationsDGV Then
            Return ParentModel.NumberOfModifications()
        Else
            Throw New ApplicationException("Unknown Approval Table. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End If
    End Function

    ''' <summary>
    ''' Returns the same entity sources that GetEntityCountInModel counts for wells and nodes, and
    ''' throws for an unknown grid.
    ''' </summary>
    Public Function GetEntitiesInModel(DGVToRefresh As EvvezoDataGridView) As IEnumerable(Of EntityInModel)
        If DGVToRefresh Is WellsDGV Then
            Return ParentModel.WellElements()
        ElseIf DGVToRefresh Is NodesDGV Then
            Return ParentModel.NonBaseNodes()
        ElseIf DGVToRefresh Is ModificationsDGV Then
            Return ParentModel.GetAllModifications()
        Else
            Throw New ApplicationException("Unknown Approval Table. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End If
    End Function

#End Region


End Class
