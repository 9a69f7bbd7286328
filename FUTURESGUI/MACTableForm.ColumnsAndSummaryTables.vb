' Builds the column layouts of the nodes and modifications grids, keeps the header-band grids
' above the main grids aligned with them, and sets up the summary, approval and legend side
' tables. Column creation keeps typed references to each column in m_ fields and ties each
' per-scenario column to its Scenario. The header-adjust and edit handlers later read those fields
' and scenario links, so the Create methods must run before the Adjust methods. Double-clicks open
' the entity editor, horizontal scrolling moves the header grid, and selection changes feed the
' approval table.
Imports FUTURES.Core

Partial Class MACTableForm
    Inherits ModelViewControl


    ''' <summary>
    ''' Lays out NodesDGV as categorisation columns, then Network, Parent Node, Step-parent Node and
    ''' Node, then one Enabled Wells and one Total Wells column per scenario, then Remarks. With 3
    ''' categorisations and 2 scenarios the grid gets 3+5+4=12 columns: 0-2 categorisations, 3-6 the
    ''' fixed fields, 7-8 enabled wells, 9-10 total wells and 11 Remarks.
    ''' </summary>
    Public Sub CreateNodesColumns()

        With NodesDGV

            ' Existing column filters are removed before the columns are reconfigured, because new
            ' FilterForDgvOnColumn objects are attached below.
            .DeleteColumnFilters

            Dim colCounter As Integer
            ' The five columns always present are Network, Parent Node, Step-parent Node, Node and
            ' Remarks.
            Const constNumberOfAlwaysPresentClms As Integer = 5
            'get the total number of columns needed in this table's DGV
            Dim totalNumberOfColsInDGV As Integer = ParentModel.NumberOfCategorisationsInNodeApprovalManager +
                                                    constNumberOfAlwaysPresentClms + 2 * m_NumberOfRunScenarios
            'set number of columns
            .ColumnCount = totalNumberOfColsInDGV
            'get the before-the-first-col-to-be-generated index
            colCounter = -1
            'Categorisations set-up
            For Each entity As Categorisation In ParentModel.Categorisations

                ' Every categorisation is first given a sentinel index, so one that no longer
                ' qualifies keeps no stale column position from an earlier layout.
                entity.SetColIndexInNodeManager(-9999) 'reset col index

                ' Only categorisations that are in the approval manager and apply to Node get a
                ' column, numbered in the order of ParentModel.Categorisations starting at 0.
                If entity.IsInApprovalManager And entity.AppliesToType Is GetType(Node) Then
                    colCounter += 1
                    entity.SetColIndexInNodeManager(colCounter)
                    With .Columns(entity.ColIndexInNodeManager)
                        .HeaderText = entity.Name
                        .DividerWidth = 0
                        .Name = entity.Name
                        Dim newFilterObject As New FilterForDgvOnColumn(.DataGridView.Columns(entity.ColIndexInNodeManager)) 'the filter auto-declares itself to the DGV's column
                    End With
                End If
            Next

            'Non Approval Manager fields
            colCounter += 1
            ' The column is kept in a field so that AdjustNodeHeaderColumns and other code can
            ' find it by reference, whatever its index.
            m_N_NetworkClm = .Columns(colCounter)
            With m_N_NetworkClm
                .Name = "Network"
                .HeaderText = .Name
                .DividerWidth = 0
                Dim newFilterObject As New FilterForDgvOnColumn(m_N_NetworkClm) 'the filter auto-declares itself to the DGV's column
            End With
            colCounter += 1
            m_N_ParentNodeClm = .Columns(colCounter)
            With m_N_ParentNodeClm
                .Name = "Parent Node"
                .HeaderText = .Name
                .DividerWidth = 0
                Dim newFilterObject As New FilterForDgvOnColumn(m_N_ParentNodeClm) 'the filter auto-declares itself to the DGV's column
            End With
            colCounter += 1
            m_N_StepParentClm = .Columns(colCounter)
            With m_N_StepParentClm
                .Name = "Step-parent Node"
                .HeaderText = .Name
                .DividerWidth = 0
                Dim newFilterObject As New FilterForDgvOnColumn(m_N_StepParentClm) 'the filter auto-declares itself to the DGV's column
            End With
            colCounter += 1
            m_N_NodeClm = .Columns(colCounter)
            With m_N_NodeClm
                .Name = "Node"
                .HeaderText = .Name
                ' The wider divider marks the end of the identity block, which header 0 spans in
                ' AdjustNodeHeaderColumns.
                .DividerWidth = 2
                Dim newFilterObject As New FilterForDgvOnColumn(m_N_NodeClm) 'the filter auto-declares itself to the DGV's column
            End With
            'get the number of scenarios
            Dim NumberOfScenariosOnNodeInputs As Integer = ParentModel.Scenarios.Count - 1
            'add columns for Enabled Wells
            ReDim m_N_EnabledWellsClms(NumberOfScenariosOnNodeInputs)
            ReDim m_N_TotalWellsClms(NumberOfScenariosOnNodeInputs)
            For scenarioCounter As Integer = 0 To NumberOfScenariosOnNodeInputs
                colCounter += 1
                m_N_EnabledWellsClms(scenarioCounter) = .Columns(colCounter)
                With m_N_EnabledWellsClms(scenarioCounter)
                    .HeaderText = ParentModel.Scenarios(scenarioCounter).ScenarioName
                    .DividerWidth = 0
                    .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .CellTemplate.Style.Format = "G"
                    .ValueType = GetType(Double)
                    ' The column is tied to its scenario so that SingleEntityEdit can switch the
                    ' active scenario when a cell in this column is double-clicked.
                    EvvezoDataGridView.FilterAndScenarioForThisColumn(m_N_EnabledWellsClms(scenarioCounter)).Scenario = ParentModel.Scenarios(scenarioCounter)
                End With
            Next

            ' Only the last scenario column of the block gets the wide divider, which closes the
            ' Enabled Wells group.
            m_N_EnabledWellsClms(NumberOfScenariosOnNodeInputs).DividerWidth = 2
            'add columns for Total Wells
            For scenarioCounter As Integer = 0 To NumberOfScenariosOnNodeInputs
                colCounter += 1
                m_N_TotalWellsClms(scenarioCounter) = .Columns(colCounter)
                With m_N_TotalWellsClms(scenarioCounter)
                    .HeaderText = ParentModel.Scenarios(scenarioCounter).ScenarioName
                    .DividerWidth = 0
                    .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .CellTemplate.Style.Format = "G"
                    .ValueType = GetType(Double)
                    EvvezoDataGridView.FilterAndScenarioForThisColumn(m_N_TotalWellsClms(scenarioCounter)).Scenario = ParentModel.Scenarios(scenarioCounter)
                End With
            Next
            m_N_TotalWellsClms(NumberOfScenariosOnNodeInputs).DividerWidth = 2
            'add columns for remarks
            colCounter += 1
            m_N_RemarksClm = .Columns(colCounter)
            With m_N_RemarksClm
                .Name = "Remarks"
                .HeaderText = .Name
                .MinimumWidth = DEFAULT_COL_WIDTH
                ' Fill mode lets Remarks take up the spare width, and MinimumWidth stops it from
                ' shrinking below the default.
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Dim newFilterObject As New FilterForDgvOnColumn(m_N_RemarksClm) 'the filter auto-declares itself to the DGV's column
            End With

        End With

    End Sub

    ''' <summary>
    ''' Lays out ModificationsDGV as Type, Modification, Entity Modified, Activity Group, Project,
    ''' an optional Project Group, then implementation and termination date columns per scenario,
    ''' then Remarks. With project groups and 2 scenarios it has 7+4=11 columns: 0-5 fixed, 6-7
    ''' implementation, 8-9 termination and 10 Remarks.
    ''' </summary>
    Public Sub CreateModificationsColumns()

        With ModificationsDGV

            'get the total number of columns needed in this table's DGV
            Dim totalNumberOfColsInDGV As Integer
            ' Project Group is the only optional fixed column, which is why the two counts differ
            ' by one.
            If ParentModel.UseProjectGroups Then
                totalNumberOfColsInDGV = 7 + 2 * m_NumberOfRunScenarios
            Else
                totalNumberOfColsInDGV = 6 + 2 * m_NumberOfRunScenarios
            End If
            'set number of columns
            .ColumnCount = totalNumberOfColsInDGV
            'get the before-the-first-col-to-be-generated index
            Dim colCounter As Integer = -1
            'add columns for the fixed static fields
            colCounter += 1
            m_M_TypeClm = .Columns(colCounter)
            With m_M_TypeClm
                .Name = "Type"
                .HeaderText = .Name
                .DividerWidth = 0
                Dim newFilterObject As New FilterForDgvOnColumn(m_M_TypeClm) 'the filter auto-declares itself to the DGV's column
            End With
            colCounter += 1
            m_M_ModificationClm = .Columns(colCounter)
            With m_M_ModificationClm
                .Name = "Modification"
                .HeaderText = .Name
                .DividerWidth = 0
                Dim newFilterObject As New FilterForDgvOnColumn(m_M_ModificationClm) 'the filter auto-declares itself to the DGV's column
            End With
            colCounter += 1
            m_M_EntityAffectedClm = .Columns(colCounter)
            With m_M_EntityAffectedClm
                .Name = "Entity Modified"
                .HeaderText = .Name
                .DividerWidth = 2
                Dim newFilterObject As New FilterForDgvOnColumn(m_M_EntityAffectedClm) 'the filter auto-declares itself to the DGV's column
            End With
            colCounter += 1
            m_M_ActivityGpClm = .Columns(colCounter)
            With m_M_ActivityGpClm
                .HeaderText = "Activity Group"
                .Name = .HeaderText
                Dim newFilterObject As New FilterForDgvOnColumn(m_M_ActivityGpClm) 'the filter auto-declares itself to the DGV's column
            End With
            colCounter += 1
            m_M_ProjectClm = .Columns(colCounter)
            With m_M_ProjectClm
                .HeaderText = "Project"
                .Name = .HeaderText
                Dim newFilterObject As New FilterForDgvOnColumn(m_M_ProjectClm) 'the filter auto-declares itself to the DGV's column
            End With

            ' The wide divider goes on whichever column ends the project block, so Project loses
            ' it when Project Group follows.
            If ParentModel.UseProjectGroups Then
                colCounter += 1
                m_M_ProjectGpClm = .Columns(colCounter)
                With m_M_ProjectGpClm
                    .HeaderText = "Project Group"
                    .Name = .HeaderText
                    .DividerWidth = 2
                    m_M_ProjectClm.DividerWidth = 0
                    Dim newFilterObject As New FilterForDgvOnColumn(m_M_ProjectGpClm) 'the filter auto-declares itself to the DGV's column
                End With
            Else
                ' Clearing the field matters: AdjustModificationHeaderColumns checks it for
                ' Nothing to decide where header 1 ends.
                m_M_ProjectGpClm = Nothing
                m_M_ProjectClm.DividerWidth = 2
            End If

            'get the number of scenarios
            Dim NumberOfScenariosOnNodeInputs As Integer = ParentModel.Scenarios.Count - 1
            'add columns for implementation dates
            ReDim m_M_ImplementationDate(NumberOfScenariosOnNodeInputs)
            ReDim m_M_TerminationDate(NumberOfScenariosOnNodeInputs)
            For scenarioCounter As Integer = 0 To NumberOfScenariosOnNodeInputs
                colCounter += 1
                m_M_ImplementationDate(scenarioCounter) = .Columns(colCounter)
                With m_M_ImplementationDate(scenarioCounter)
                    .HeaderText = ParentModel.Scenarios(scenarioCounter).ScenarioName
                    .DividerWidth = 0
                    .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' Date columns use the application's stored date format and a DateTime value
                    ' type, so the values sort and display as dates.
                    .CellTemplate.Style.Format = FUTURES.Core.FUTUREApplication.Instance.StoredDateFormat
                    .ValueType = GetType(DateTime)
                    EvvezoDataGridView.FilterAndScenarioForThisColumn(m_M_ImplementationDate(scenarioCounter)).Scenario = ParentModel.Scenarios(scenarioCounter)
                End With
            Next

            m_M_ImplementationDate(NumberOfScenariosOnNodeInputs).DividerWidth = 2
            'add columns for termination dates
            For scenarioCounter As Integer = 0 To NumberOfScenariosOnNodeInputs
                colCounter += 1
                m_M_TerminationDate(scenarioCounter) = .Columns(colCounter)
                With m_M_TerminationDate(scenarioCounter)
                    .HeaderText = ParentModel.Scenarios(scenarioCounter).ScenarioName
                    .DividerWidth = 0
                    .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .CellTemplate.Style.Format = FUTURES.Core.FUTUREApplication.Instance.StoredDateFormat
                    .ValueType = GetType(DateTime)
                    EvvezoDataGridView.FilterAndScenarioForThisColumn(m_M_TerminationDate(scenarioCounter)).Scenario = ParentModel.Scenarios(scenarioCounter)
                End With
            Next
            m_M_TerminationDate(NumberOfScenariosOnNodeInputs).DividerWidth = 2
            'add the Remarks column
            colCounter += 1
            m_M_RemarksClm = .Columns(colCounter)
            With m_M_RemarksClm
                .Name = "Remarks"
                .HeaderText = .Name
                .MinimumWidth = DEFAULT_COL_WIDTH
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Dim newFilterObject As New FilterForDgvOnColumn(m_M_RemarksClm) 'the filter auto-declares itself to the DGV's column
            End With

        End With

    End Sub

    ''' <summary>
    ''' Only the wells grid has a summary table, so for the other grids this does nothing.
    ''' </summary>
    Private Sub CreateSummaryTable(DGVToRefresh As EvvezoDataGridView)
        If DGVToRefresh Is WellsDGV Then
            CreateReservoirSummaryTable()
        End If
    End Sub

    ''' <summary>
    ''' Builds the wells summary grid with a frozen label column, then one Oil column per scenario,
    ''' then one Gas column per scenario. With 2 scenarios it has 5 columns: 0 labels, 1-2 Oil and
    ''' 3-4 Gas, with dividers after columns 0 and 2.
    ''' </summary>
    Private Sub CreateReservoirSummaryTable()
        With dgvWellSummary
            .ColumnCount = 1 + 2 * m_NumberOfRunScenarios
            For i As Integer = 0 To .ColumnCount - 1
                .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Index m_NumberOfRunScenarios is the last Oil column, so its divider separates
                ' the Oil block from the Gas block.
                If i = 0 OrElse i = m_NumberOfRunScenarios Then
                    .Columns(i).DividerWidth = 2
                End If
            Next
            .Columns(0).Frozen = True
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            ' Without a model there are no scenario names or units, so generic headers and labels
            ' are used instead.
            If ParentModel Is Nothing Then
                .Columns(1).HeaderText = "Oil"
                .Columns(2).HeaderText = "Gas"
            Else
                For i As Integer = 0 To m_NumberOfRunScenarios - 1
                    .Columns(1 + i).HeaderText = "Oil - " & ParentModel.Scenarios(i).ScenarioName
                    .Columns(1 + i + m_NumberOfRunScenarios).HeaderText = "Gas - " & ParentModel.Scenarios(i).ScenarioName
                Next
            End If

            ' The six rows form three groups split by dividers after rows 1 and 3: in-place
            ' volumes, production to date, and ultimate recovery.
            .RowCount = 6
            .Rows(0).Cells(0).Value = If(ParentModel Is Nothing, "STOIIP/ Total GIIP", "STOIIP/ Total GIIP (" & ParentModel.Units_Label.LiqVolume & "/" & ParentModel.Units_Label.GasVolume & ")")
            .Rows(1).Cells(0).Value = If(ParentModel Is Nothing, "Solution GIIP", "Solution GIIP (" & ParentModel.Units_Label.GasVolume & ")")
            .Rows(1).DividerHeight = 2
            .Rows(2).Cells(0).Value = If(ParentModel Is Nothing, "Cumulative Production", "Cumulative Production (" & ParentModel.Units_Label.LiqVolume & "/" & ParentModel.Units_Label.GasVolume & ")")
            .Rows(3).Cells(0).Value = "RF To Date, %"
            .Rows(3).DividerHeight = 2
            .Rows(4).Cells(0).Value = If(ParentModel Is Nothing, "Ultimate Recovery", "Ultimate Recovery (" & ParentModel.Units_Label.LiqVolume & "/" & ParentModel.Units_Label.GasVolume & ")")
            .Rows(5).Cells(0).Value = "Ultimate RF, %"

            ' Columns 1 to m_NumberOfRunScenarios are the Oil columns, so the Solution GIIP row is
            ' greyed only under Oil.
            For Runcounter As Integer = 1 To m_NumberOfRunScenarios
                .Rows(1).Cells(Runcounter).Style.BackColor = Color.LightGray
            Next
            .ClearSelection()
            .Columns(0).MinimumWidth = 188
            .AutoResizeColumns()
        End With
    End Sub

    Private Sub InitializeApprovalTables()
        InitializeApprovalTable(dgvWellApproval)
        InitializeApprovalTable(dgvNodeApproval)
        InitializeApprovalTable(dgvModificationApproval)
    End Sub

    ''' <summary>
    ''' Puts the Submitted, Approved and Endorsed labels in column 0 and splits the grid's client
    ''' height below the headers evenly across the three rows. For example, a height of 100 with a
    ''' 25-pixel header gives rows of 75/3=25.
    ''' </summary>
    Private Sub InitializeApprovalTable(dgvApproval As EvvezoDataGridView)
        With dgvApproval
            .RowCount = 3
            .Item(0, 0).Value = "Submitted"
            .Item(0, 1).Value = "Approved"
            .Item(0, 2).Value = "Endorsed"
            ' CInt rounds the share, so the three rows can total a pixel more or less than the
            ' space available.
            Dim RowHeight As Integer = CInt((dgvApproval.ClientRectangle.Height - .ColumnHeadersHeight) / .RowCount)
            For RowCounter As Integer = 0 To .RowCount - 1
                .Rows(RowCounter).Height = RowHeight
            Next
            .ClearSelection()
        End With
    End Sub

    Private Sub InitializeLegendTables()
        InitializeLegendTable(dgvLegendForWells)
        InitializeLegendTable(dgvLegendForNodes)
        InitializeLegendTable(dgvLegendForModifications)
    End Sub

    ''' <summary>
    ''' Fills row 0 of a four-column legend with each approval state's name shown on its own colour,
    ''' in the order Working, Submitted, Approved, Endorsed.
    ''' </summary>
    Private Sub InitializeLegendTable(dgvLegend As EvvezoDataGridView)
        With dgvLegend
            For columnCounter As Integer = 0 To 3
                Select Case columnCounter
                    Case 0
                        .Item(columnCounter, 0).Value = EntityInModel.ApprovalStates.Working.ToString
                        .Item(columnCounter, 0).Style.BackColor = EntityInModel.ApprovalColors.Working
                    Case 1
                        .Item(columnCounter, 0).Value = EntityInModel.ApprovalStates.Submitted.ToString
                        .Item(columnCounter, 0).Style.BackColor = EntityInModel.ApprovalColors.Submitted
                    Case 2
                        .Item(columnCounter, 0).Value = EntityInModel.ApprovalStates.Approved.ToString
                        .Item(columnCounter, 0).Style.BackColor = EntityInModel.ApprovalColors.Approved
                    Case 3
                        .Item(columnCounter, 0).Value = EntityInModel.ApprovalStates.Endorsed.ToString
                        .Item(columnCounter, 0).Style.BackColor = EntityInModel.ApprovalColors.Endorsed
                End Select
            Next
            ' Setting the grid's height to one row's height leaves only the legend row visible.
            .Height = .Rows(0).Height
            .ClearSelection()
        End With
    End Sub

    ''' <summary>
    ''' Sends the call to the header-alignment routine of whichever main grid is given; any other
    ''' grid is ignored.
    ''' </summary>
    Private Sub AdjustHeaderColumns(DGVToRefresh As EvvezoDataGridView)
        If DGVToRefresh Is WellsDGV Then
            AdjustWellHeaderColumns()
        ElseIf DGVToRefresh Is NodesDGV Then
            AdjustNodeHeaderColumns()
        ElseIf DGVToRefresh Is ModificationsDGV Then
            AdjustModificationHeaderColumns()
        End If
    End Sub

    ''' <summary>
    ''' Sizes the 11 columns of WellsHeadersDGV so each one spans a group of WellsDGV columns.
    ''' Headers 4 to 9 each cover m_NumberOfRunScenarios columns, and header 10 covers the single
    ''' column after them.
    ''' </summary>
    Private Sub AdjustWellHeaderColumns()

        Dim colStartIndex, colEndIndex, clmWidth As Integer

        ' The iterations must run in order, because each case from 4 onward starts right after the
        ' colEndIndex left by the one before it.
        For headerIndex As Integer = 0 To 10

            Select Case headerIndex
                Case 0
                    colStartIndex = 0
                    colEndIndex = m_WellClm.Index
                Case 1
                    colStartIndex = m_W_ActivityGpClm.Index
                    ' The project block ends at Project Group only when the model uses project
                    ' groups.
                    If ParentModel.UseProjectGroups Then
                        colEndIndex = m_W_ProjectGroupClm.Index
                    Else
                        colEndIndex = m_W_ProjectClm.Index
                    End If
                Case 2
                    colStartIndex = m_CumOilClm.Index
                    colEndIndex = m_CumGasClm.Index
                Case 3
                    colStartIndex = m_HistOilRateClm.Index
                    colEndIndex = m_DateOfLastHistClm.Index
                Case 4 To 9
                    'handles dividers for different number of run scenarios
                    colStartIndex = colEndIndex + 1
                    colEndIndex = colStartIndex + m_NumberOfRunScenarios - 1
                Case Else
                    colStartIndex = colEndIndex + 1
                    colEndIndex = colStartIndex
            End Select
            clmWidth = 0
            'loop through the columns and get their sum
            For I As Integer = colStartIndex To colEndIndex
                If WellsDGV.Columns(I).Visible Then
                    clmWidth += WellsDGV.Columns(I).Width
                End If
            Next
            With WellsHeadersDGV.Columns(headerIndex)
                .Width = clmWidth
                .DividerWidth = 2
            End With
        Next
        'Now update the (dummy) last column's width... it should be equal to the verticalscrollbar's width
        With WellsHeadersDGV.Columns(WellsHeadersDGV.ColumnCount - 1)
            ' Adding the scrollbar width to the last header column keeps the header band as wide
            ' as the grid below it when that grid shows a vertical scrollbar.
            .Width = .Width + WellsDGV.VerticalScrollBarWidth(True)
        End With

    End Sub

    ''' <summary>
    ''' Sizes NodesHeadersDGV's four columns so that they span the identity block, the Enabled Wells
    ''' block, the Total Wells block and Remarks. With Node at index 6 and 2 scenarios, the spans
    ''' are 0-6, 7-8, 9-10 and 11.
    ''' </summary>
    Private Sub AdjustNodeHeaderColumns()

        Dim colStartIndex, colEndIndex, clmWidth As Integer

        For headerIndex As Integer = 0 To 3

            Select Case headerIndex
                Case 0
                    colStartIndex = 0
                    colEndIndex = m_N_NodeClm.Index
                ' These cases follow on from the previous colEndIndex, so they rely on the layout
                ' built by CreateNodesColumns, with Enabled Wells then Total Wells right after
                ' Node.
                Case 1 To 2
                    'handles dividers for different number of run scenarios
                    colStartIndex = colEndIndex + 1
                    colEndIndex = colStartIndex + m_NumberOfRunScenarios - 1
                Case Else
                    colStartIndex = colEndIndex + 1
                    colEndIndex = colStartIndex
            End Select

            clmWidth = 0
            'loop through the columns and get their sum
            For I As Integer = colStartIndex To colEndIndex
                If NodesDGV.Columns(I).Visible Then
                    clmWidth += NodesDGV.Columns(I).Width
                End If
            Next
            With NodesHeadersDGV.Columns(headerIndex)
                .Width = clmWidth
                .DividerWidth = 2
            End With
        Next
        'Now update the (dummy) last column's width... it should be equal to the verticalscrollbar's width
        With NodesHeadersDGV.Columns(NodesHeadersDGV.ColumnCount - 1)
            .Width = .Width + NodesDGV.VerticalScrollBarWidth(True)
        End With

    End Sub

    ''' <summary>
    ''' Sizes ModificationsHeadersDGV's five columns over the Type to Entity Modified block, the
    ''' project block, the implementation-date block, the termination-date block and Remarks.
    ''' </summary>
    Private Sub AdjustModificationHeaderColumns()

        Dim colStartIndex, colEndIndex, clmWidth As Integer

        For headerIndex As Integer = 0 To 4

            Select Case headerIndex
                Case 0
                    colStartIndex = m_M_TypeClm.Index
                    colEndIndex = m_M_EntityAffectedClm.Index
                Case 1
                    colStartIndex = m_M_ActivityGpClm.Index
                    ' Uses the Nothing check set by CreateModificationsColumns, so the span
                    ' matches the columns actually built.
                    If m_M_ProjectGpClm IsNot Nothing Then
                        colEndIndex = m_M_ProjectGpClm.Index
                    Else
                        colEndIndex = m_M_ProjectClm.Index
                    End If
                Case 2 To 3
                    'handles dividers for different number of run scenarios
                    colStartIndex = colEndIndex + 1
                    colEndIndex = colStartIndex + m_NumberOfRunScenarios - 1
                Case Else
                    colStartIndex = colEndIndex + 1
                    colEndIndex = colStartIndex
            End Select

            clmWidth = 0
            'loop through the columns and get their sum
            For I As Integer = colStartIndex To colEndIndex
                If ModificationsDGV.Columns(I).Visible Then
                    clmWidth += ModificationsDGV.Columns(I).Width
                End If
            Next
            With ModificationsHeadersDGV.Columns(headerIndex)
                .Width = clmWidth
                .DividerWidth = 2
            End With
        Next
        'Now update the (dummy) last column's width... it should be equal to the verticalscrollbar's width
        With ModificationsHeadersDGV.Columns(ModificationsHeadersDGV.ColumnCount - 1)
            .Width = .Width + ModificationsDGV.VerticalScrollBarWidth(True)
        End With

    End Sub


    Private Sub dgv_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles WellsDGV.CellDoubleClick, NodesDGV.CellDoubleClick, ModificationsDGV.CellDoubleClick
        'Runs a single-cell edit either directly from the main table or from its companion cell.
        'If the companion cell does not have an entity as a tag then the table-cell's Row tag will be used to launch the editor for that parameter.

        Try
            ' A header cell gives -1 for its row or column, and such clicks open no editor.
            If e.RowIndex = -1 OrElse e.ColumnIndex = -1 Then Exit Sub 'not interested in the column header
            Dim DGV As EvvezoDataGridView = DirectCast(sender, EvvezoDataGridView)
            SingleEntityEdit(DGV(e.ColumnIndex, e.RowIndex))

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Works out which entity a cell refers to and opens the editor for it. A cell's own Tag wins.
    ''' Otherwise the row's entity is used, and the active scenario is first switched to the
    ''' column's scenario, so that a per-scenario cell edits the values of that scenario.
    ''' </summary>
    Private Sub SingleEntityEdit(CellToEdit As DataGridViewCell)

        Dim RowEntity As EntityInModel = CellToEdit.Tag
        If RowEntity Is Nothing Then
            RowEntity = CellToEdit.OwningRow.Tag
            Dim scenarioForTheRowEntity As Scenario = EvvezoDataGridView.FilterAndScenarioForThisColumn(CellToEdit.OwningColumn).Scenario
            ' Columns not linked to a scenario, such as Network or Remarks, leave the active
            ' scenario as it is.
            If scenarioForTheRowEntity IsNot Nothing Then
                ParentModel.ActiveScenario = scenarioForTheRowEntity
            End If
        End If

        If RowEntity IsNot Nothing Then
            frmMainV2.Instance.GUIEditSpecificEntity(RowEntity, False)
        End If
    End Sub

    Private Sub dgvMACTable_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles WellsDGV.Scroll, NodesDGV.Scroll, ModificationsDGV.Scroll

        Try
            ' Only horizontal scrolling is mirrored, because the header grid shares its columns'
            ' horizontal positions with the main grid and has no rows to scroll.
            If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then 'to Make the Header DGVs move !
                Dim MainDGV As EvvezoDataGridView = CType(sender, EvvezoDataGridView) 'Detect the underlying DGV from which the scroll proc. came
                GetDGVInfo(MainDGV).HeaderDGV.HorizontalScrollingOffset = MainDGV.HorizontalScrollingOffset
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the submission, approval and endorsement details of the selected entity, taken from
    ''' the row's Tag. Row r holds one stage, column 1 its date and column 2 who did it, and the row
    ''' is coloured for that stage. A stage with no date is blanked and coloured Working. With no
    ''' selection, everything is cleared and the label goes back to "Approval".
    ''' </summary>
    Private Sub UpdateApprovalTable(mainDGV As EvvezoDataGridView)
        Dim selectedEntity As EntityInModel = Nothing
        Dim mainDGVInfo As DGVInfo = GetDGVInfo(mainDGV)
        Dim dgvApproval As EvvezoDataGridView = mainDGVInfo.ApprovalsDGV
        Dim lblApprovalText As Label = mainDGVInfo.ApprovalsLabel
        If (mainDGV.CurrentRow IsNot Nothing) Then
            selectedEntity = GetActiveDGV.CurrentRow.Tag
        End If
        If selectedEntity Is Nothing Then
            'No selection: empty the table
            For columnCounter As Integer = 1 To 2
                For rowCounter As Integer = 0 To 2
                    ' A cell is written only when its value differs, which avoids setting Value
                    ' when nothing has changed.
                    If CStr(dgvApproval(columnCounter, rowCounter).Value) <> "" Then dgvApproval(columnCounter, rowCounter).Value = ""
                    dgvApproval.Rows(rowCounter).DefaultCellStyle.BackColor = EntityInModel.ApprovalColors.Working
                Next
            Next
            If lblApprovalText.Text <> "Approval" Then lblApprovalText.Text = "Approval"
            ' Resetting the cached name makes sure the label is updated the next time any entity
            ' is selected.
            m_NameInApprovalTable = ""
        Else
            'update the table in accordance with the selected entity
            Dim approvalDate As DateTime
            Dim approvalBy As String
            Dim approvalColor As Color
            ' The loop variable indexes rows here: 0 is submission, 1 approval and 2 endorsement.
            For columnCounter As Integer = 0 To 2
                Select Case columnCounter
                    Case 0 'Submission
                        approvalDate = selectedEntity.SubmittedDate
                        approvalBy = selectedEntity.SubmittedBy
                        approvalColor = EntityInModel.ApprovalColors.Submitted
                    Case 1 'Approval
                        approvalDate = selectedEntity.ApprovedDate
                        approvalBy = selectedEntity.ApprovedBy
                        approvalColor = EntityInModel.ApprovalColors.Approved
                    Case 2 'Endorsement
                        approvalDate = selectedEntity.EndorsedDate
                        approvalBy = selectedEntity.EndorsedBy
                        approvalColor = EntityInModel.ApprovalColors.Endorsed
                End Select
                ' A date equal to Nothing is DateTime's default value, taken here to mean that the
                ' stage has not happened yet.
                If approvalDate = Nothing Then
                    If CStr(dgvApproval(1, columnCounter).Value) <> "" Then dgvApproval(1, columnCounter).Value = ""
                    approvalColor = EntityInModel.ApprovalColors.Working
                Else
                    If CStr(dgvApproval(1, columnCounter).Value) <> approvalDate.ToFUTUREStoredDateFormat Then dgvApproval(1, columnCounter).Value = approvalDate.ToFUTUREStoredDateFormat
                End If
                If CStr(dgvApproval(2, columnCounter).Value) <> approvalBy Then dgvApproval(2, columnCounter).Value = approvalBy
                dgvApproval.Rows(columnCounter).DefaultCellStyle.BackColor = approvalColor
            Next
            ' The cached name keeps the label from being rewritten while the same entity stays
            ' selected.
            If selectedEntity.Name <> m_NameInApprovalTable Then
                lblApprovalText.Text = "Approval - " & selectedEntity.Name
                m_NameInApprovalTable = selectedEntity.Name
            End If
        End If
        dgvApproval.ClearSelection()
    End Sub

    ''' <summary>
    ''' Like CreateSummaryTable, this refreshes a summary only for the wells grid.
    ''' </summary>
    Private Sub UpdateSummaryTable(mainDGV As EvvezoDataGridView)
        If mainDGV Is WellsDGV Then
            UpdateReservoirSummaryTable()
        End If

    End Sub

End Class
