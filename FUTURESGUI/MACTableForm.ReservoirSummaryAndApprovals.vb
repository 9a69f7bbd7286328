Imports FUTURES.Core

Partial Friend Class MACTableForm
    Inherits ModelViewControl

#Region "Private Declarations"

#End Region ' Private Declarations

#Region "Functionality For HeaderBar Summary"

    ''' <summary>
    ''' Method called that updates the content of the table with the
    ''' values at field level.
    ''' </summary>
    ''' <remarks>This content is a Label for the DataGridView.</remarks>
    Private Sub UpdateReservoirSummaryTable()

        'There is no need to do it if nothing has changed that could 
        'affect the items in the table.
        If SuspendRefresh Then Exit Sub
        'All works off the active row.
        Dim CurrentEntity As EntityInModel = Nothing
        ' With no current cell the entity stays Nothing and the table is cleared below. The Tag of
        ' the field or reservoir cell must be an EntityInModel or Nothing, or the DirectCast
        ' throws.
        If WellsDGV.CurrentCell IsNot Nothing Then
            If DisplayFieldCheckBox.Checked Then
                CurrentEntity = DirectCast(WellsDGV(m_FieldClm.Index, WellsDGV.CurrentCell.RowIndex).Tag, EntityInModel)
            Else
                'Grabs the reservoir on the current row.
                CurrentEntity = DirectCast(WellsDGV(m_ReservoirClm.Index, WellsDGV.CurrentCell.RowIndex).Tag, EntityInModel)
            End If
        End If
        If CurrentEntity Is Nothing Then
            ClearSummaryTable()
            'Nothing to do the current row is not set.
            Exit Sub
        End If
        'Calculates the table information it is only done for the current Reservoir.
        'Change reservoir has been selected so update the table with the details for the selected reservoir.
        If m_NameInSummaryTable <> CurrentEntity.Name Then
            'Updates the description of the table.
            If DisplayFieldCheckBox.Checked Then
                SummaryLabel.Text = "Field Summary for " & CurrentEntity.Name
            Else
                SummaryLabel.Text = "Reservoir Summary for " & CurrentEntity.Name
            End If
            m_NameInSummaryTable = CurrentEntity.Name
        End If
#Region "Update Table Header Details"
        'Calculates the header details. Row 0 the first rows are the STOIIP information. 
        For i = 1 To m_NumberOfRunScenarios
            'Calculate the number of stock tank oil initially in place available for recovery excludes excess reserves.
            'Variable to hold the stock tank oil.
            Dim FieldPropertiesRunScenario As HcFieldProperties = Nothing
            Dim ReservoirPropertiesRunScenario As ReservoirProperties = Nothing
            If DisplayFieldCheckBox.Checked Then
                ' The DirectCast only succeeds if the scenario entity matches the checkbox mode:
                ' HcFieldProperties for a field, ReservoirProperties for a reservoir.
                ' m_NumberOfRunScenarios must not exceed the count of ParentModel.Scenarios.
                FieldPropertiesRunScenario = DirectCast(CurrentEntity.ScenarioEntity(ParentModel.Scenarios(i - 1)), HcFieldProperties)
            Else
                ReservoirPropertiesRunScenario = DirectCast(CurrentEntity.ScenarioEntity(ParentModel.Scenarios(i - 1)), ReservoirProperties)
            End If

            'Calculates the figures for an item.
            Dim STOOIP As Double ' Scalar variables to hold the calculated items.
            Dim SGIIP As Double
            Dim OilUR_ExcludingExcessReserves As Double
            Dim CumOilAtPredStart As Double
            If DisplayFieldCheckBox.Checked Then
                With FieldPropertiesRunScenario
                    STOOIP = .STOIIP
                    CumOilAtPredStart = .HcField.CumOilAtPredStart
                    Try
                        ' A failure in the UR limit is shown as NaN instead of stopping the
                        ' update, so the remaining cells and scenarios still refresh.
                        OilUR_ExcludingExcessReserves = .OilUR_Limit(IncludeDisabledWellsCheckBox.Checked, True)
                    Catch ex As System.Exception
                        OilUR_ExcludingExcessReserves = Double.NaN
                    End Try
                End With
            Else
                With ReservoirPropertiesRunScenario
                    STOOIP = .MaterialBalance.STOIIP
                    CumOilAtPredStart = .Reservoir.CumOilAtPredStart
                    Try
                        OilUR_ExcludingExcessReserves = .OilUR_Limit(IncludeDisabledWellsCheckBox.Checked, True)
                    Catch ex As System.Exception
                        OilUR_ExcludingExcessReserves = Double.NaN
                    End Try
                End With
            End If
            'Sets the stock tank oil in place into the GUI in thousand cubic meters
            'The stock tank oil available for recovery in thousand cubic meters
            'Does not show the excess reserves item.
            If Double.IsNaN(STOOIP) Then
                If CStr(dgvWellSummary(i, 0).Value) <> "Material Not Set" Then
                    dgvWellSummary(i, 0).Value = "Material Balance Not Set"
                End If
            Else
                ' The value is divided by 1,000,000 before unit conversion. For example,
                ' 25,000,000 becomes 25 and is shown as 25.00. STOOIP keeps the converted value
                ' for the percentages below.
                STOOIP = ParentModel.ConvertFromFieldToGuiUnitsDbl(STOOIP / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                ' Each cell is written only when its text differs, so cells whose value is
                ' unchanged are left alone.
                If CStr(dgvWellSummary(i, 0).Value) <> FormatNumber(STOOIP, 2) Then
                    dgvWellSummary(i, 0).Value = FormatNumber(STOOIP, 2)
                End If
            End If 'Sets the stock tank oil in place into the GUI

            ' Row 1 holds solution gas in place, which has no oil value, so the oil column keeps
            ' it blank.
            If CStr(dgvWellSummary(i, 1).Value) <> "" Then
                dgvWellSummary(i, 1).Value = ""
            End If 'Exlcudes the excess oil.

            'Cumulative oil
            CumOilAtPredStart = ParentModel.ConvertFromFieldToGuiUnitsDbl(CumOilAtPredStart / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
            If CStr(dgvWellSummary(i, 2).Value) <> FormatNumber(CumOilAtPredStart, 2) Then
                dgvWellSummary(i, 2).Value = FormatNumber(CumOilAtPredStart, 2)
            End If
            'Percentage RF
            Dim Percent As Double
            If Double.IsNaN(STOOIP) Then
                If CStr(dgvWellSummary(i, 3).Value) <> "" Then
                    dgvWellSummary(i, 3).Value = ""
                End If
            Else
                ' STOOIP and CumOilAtPredStart have both been converted with the same arguments,
                ' so the ratio compares like units. For example, 5 against 25 gives 0.2, shown as
                ' 20.00%.
                Percent = CumOilAtPredStart / STOOIP
                If CStr(dgvWellSummary(i, 3).Value) <> FormatPercent(Percent, 2) Then
                    dgvWellSummary(i, 3).Value = FormatPercent(Percent, 2)
                End If
            End If

            'Cumulative oil UR_Limit
            If Not Double.IsNaN(OilUR_ExcludingExcessReserves) Then
                OilUR_ExcludingExcessReserves = ParentModel.ConvertFromFieldToGuiUnitsDbl(OilUR_ExcludingExcessReserves / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
            End If
            If CStr(dgvWellSummary(i, 4).Value) <> FormatNumber(OilUR_ExcludingExcessReserves, 2) Then
                dgvWellSummary(i, 4).Value = FormatNumber(OilUR_ExcludingExcessReserves, 2)
            End If

            'Cumulative oil UR_Limit as Percentage
            If Double.IsNaN(STOOIP) Then
                If CStr(dgvWellSummary(i, 5).Value) <> "" Then
                    dgvWellSummary(i, 5).Value = ""
                End If
            Else
                'Cumulative percentage
                Percent = OilUR_ExcludingExcessReserves / STOOIP
                If CStr(dgvWellSummary(i, 5).Value) <> FormatPercent(Percent, 2) Then
                    dgvWellSummary(i, 5).Value = FormatPercent(Percent, 2)
                End If
            End If

            'Gas
            'Calculate the number of production and solution gas initially in place available for recovery.
            If DisplayFieldCheckBox.Checked Then
                With FieldPropertiesRunScenario
                    ' The oil variables are reused for gas from here on. STOOIP now holds GIIP,
                    ' CumOilAtPredStart holds cumulative gas and OilUR_ExcludingExcessReserves
                    ' holds the produced gas UR limit.
                    STOOIP = .GIIP 'Calculates the values of interest
                    SGIIP = .SGIIP
                    ' Lift gas is taken out of the total. For example, a total of 8,000,000,000
                    ' with 2,000,000,000 of lift gas leaves 6,000,000,000 before conversion.
                    CumOilAtPredStart = (.HcField.CumTotalGasAtPredStart - .HcField.CumLiftGasAtPredStart)
                    Try
                        OilUR_ExcludingExcessReserves = .ProducedGasUR_Limit(IncludeDisabledWellsCheckBox.Checked, True)
                    Catch ex As System.Exception
                        OilUR_ExcludingExcessReserves = Double.NaN
                    End Try
                End With
            Else
                With ReservoirPropertiesRunScenario
                    STOOIP = .MaterialBalance.GIIP 'Calculates the values of interest
                    SGIIP = .MaterialBalance.SGIIP
                    CumOilAtPredStart = .Reservoir.CumTotalGasAtPredStart - .Reservoir.CumLiftGasAtPredStart
                    Try
                        OilUR_ExcludingExcessReserves = .ProducedGasUR_Limit(IncludeDisabledWellsCheckBox.Checked, True)
                    Catch ex As System.Exception
                        OilUR_ExcludingExcessReserves = Double.NaN
                    End Try
                End With
            End If
            'Sets the stock gas in place into the GUI in thousand cubic meters
            If Double.IsNaN(STOOIP) Then
                ' When GIIP is not set, the SGIIP cell is blanked too. SGIIP is not checked on its
                ' own.
                If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 0).Value) <> "Material Balance Not Set" Then
                    dgvWellSummary(i + m_NumberOfRunScenarios, 0).Value = "Material Balance Not Set"
                End If
                If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 1).Value) <> "" Then
                    dgvWellSummary(i + m_NumberOfRunScenarios, 1).Value = ""
                End If
            Else
                STOOIP = ParentModel.ConvertFromFieldToGuiUnitsDbl(STOOIP / 1000000.0, PhysicalQuantityList.ftGasCumulative, 0.001, 1)
                SGIIP = ParentModel.ConvertFromFieldToGuiUnitsDbl(SGIIP / 1000000.0, PhysicalQuantityList.ftGasCumulative, 0.001, 1)
                If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 0).Value) <> (FormatNumber(STOOIP, 2)) Then
                    dgvWellSummary(i + m_NumberOfRunScenarios, 0).Value = FormatNumber(STOOIP, 2)
                End If
                If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 1).Value) <> (FormatNumber(SGIIP, 2)) Then
                    dgvWellSummary(i + m_NumberOfRunScenarios, 1).Value = FormatNumber(SGIIP, 2)
                End If
            End If

            'Cumulative gas
            CumOilAtPredStart = ParentModel.ConvertFromFieldToGuiUnitsDbl(CumOilAtPredStart, PhysicalQuantityList.ftGasCumulative, 1.0E-09, 0.000001)
            If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 2).Value) <> FormatNumber(CumOilAtPredStart, 2) Then
                dgvWellSummary(i + m_NumberOfRunScenarios, 2).Value = FormatNumber(CumOilAtPredStart, 2)
            End If

            'Cumulative recovery factor
            If Double.IsNaN(STOOIP) Then
                If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 3).Value) <> "" Then
                    dgvWellSummary(i + m_NumberOfRunScenarios, 3).Value = ""
                End If
            Else
                'Cumulative percentage
                Percent = CumOilAtPredStart / STOOIP
                If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 3).Value) <> FormatPercent(Percent, 2) Then
                    dgvWellSummary(i + m_NumberOfRunScenarios, 3).Value = FormatPercent(Percent, 2)
                End If
            End If

            'Cumulative gas UR_Limit
            If Not Double.IsNaN(OilUR_ExcludingExcessReserves) Then
                OilUR_ExcludingExcessReserves = ParentModel.ConvertFromFieldToGuiUnitsDbl(OilUR_ExcludingExcessReserves / 1000000.0, PhysicalQuantityList.ftGasCumulative, 0.001, 1)
            End If
            If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 4).Value) <> FormatNumber(OilUR_ExcludingExcessReserves, 2) Then
                dgvWellSummary(i + m_NumberOfRunScenarios, 4).Value = FormatNumber(OilUR_ExcludingExcessReserves, 2)
            End If

            'Cumulative gas UR_Limit as Percentage
            If Double.IsNaN(STOOIP) Then
                If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 5).Value) <> "" Then
                    dgvWellSummary(i + m_NumberOfRunScenarios, 5).Value = ""
                End If
            Else
                'Cumulative percentage
                Percent = OilUR_ExcludingExcessReserves / STOOIP
                If CStr(dgvWellSummary(i + m_NumberOfRunScenarios, 5).Value) <> FormatPercent(Percent, 2) Then
                    dgvWellSummary(i + m_NumberOfRunScenarios, 5).Value = FormatPercent(Percent, 2)
                End If
            End If
        Next
#End Region 'Update Table Header Details

        ' Column widths are fitted after all values are written, because the text lengths change
        ' with the values.
        dgvWellSummary.AutoResizeColumns()

    End Sub 'UpdateReservoirSummaryTable

    ''' <summary>
    ''' Method called to clear the content of the table. Invoked when 
    ''' </summary>
    ''' <remarks>If there is no resevoir or well for the active cell.</remarks>
    Private Sub ClearSummaryTable()
        'Clears the table.
        Dim i As Integer
        With dgvWellSummary
            ' Column 0 is skipped, matching the columns that UpdateReservoirSummaryTable fills.
            For j As Integer = 0 To .RowCount - 1
                For i = 1 To .ColumnCount - 1
                    dgvWellSummary(i, j).Value = ""
                Next
            Next
        End With
        ' Resetting the name makes the next update rewrite SummaryLabel, since any non-empty name
        ' differs from "".
        m_NameInSummaryTable = ""
    End Sub
#End Region 'Functionality For HeaderBar Summary

#Region "Approval Filters"


    Private Sub CreateApprovalFilters()
        ' The filters find their properties by name through reflection. Renaming ApprovalStatus or
        ' CollectiveStatus makes GetProperty return Nothing.
        WellApprovalFilter = New FilterForDgvOnProperty(GetType(Core.EntityInModel).GetProperty("ApprovalStatus"), WellsDGV)
        WellApprovalFilter.ColumnForIndicator = WellsHeadersDGV.Columns(0)
        WellApprovalFilter.SetTypeNameOfEntityFiltered("Well")
        WellEnabledFilter = New FilterForDgvOnProperty(GetType(Core.Well).GetProperty("CollectiveStatus"), WellsDGV)
        ' Both well filters act on WellsDGV. Approval shows its indicator in header column 0 and
        ' enabled status in header column 1.
        WellEnabledFilter.ColumnForIndicator = WellsHeadersDGV.Columns(1)
        WellEnabledFilter.SetTypeNameOfEntityFiltered("Well")

        NodeApprovalFilter = New FilterForDgvOnProperty(GetType(Core.EntityInModel).GetProperty("ApprovalStatus"), NodesDGV)
        NodeApprovalFilter.ColumnForIndicator = NodesHeadersDGV.Columns(0)
        NodeApprovalFilter.SetTypeNameOfEntityFiltered("Node")
        ModificationApprovalFilter = New FilterForDgvOnProperty(GetType(Core.EntityInModel).GetProperty("ApprovalStatus"), ModificationsDGV)
        ModificationApprovalFilter.ColumnForIndicator = ModificationsHeadersDGV.Columns(0)
        ModificationApprovalFilter.SetTypeNameOfEntityFiltered("Modification")
    End Sub

#End Region
    ' ==================================================================================
    '                    FUNCTIONS 
    ' ==================================================================================
#Region "Functions - Assigning Approvals to Selected Entities"
    Private Sub SetToNewApprovalToolStripMenuItem(sender As Object, e As EventArgs) Handles SetToWorkingToolStripMenuItem.Click, SetToSubmittedToolStripMenuItem.Click, SetToApprovedToolStripMenuItem.Click, SetToEndorsedToolStripMenuItem.Click
        Try 'No way to set to deleted here as Deleted rows do not appear

            Dim sourceDataGridView = GetActiveDGV()

            ' Returns before the undo group is created, so an empty selection leaves no undo
            ' entry.
            If sourceDataGridView.SelectedVisibleCells.Count = 0 Then Return
            Dim newApprovalState As EntityInModel.ApprovalStates
            If sender Is SetToEndorsedToolStripMenuItem Then
                newApprovalState = EntityInModel.ApprovalStates.Endorsed
            ElseIf sender Is SetToApprovedToolStripMenuItem Then
                newApprovalState = EntityInModel.ApprovalStates.Approved
            ElseIf sender Is SetToSubmittedToolStripMenuItem Then
                newApprovalState = EntityInModel.ApprovalStates.Submitted
            ElseIf sender Is SetToWorkingToolStripMenuItem Then
                newApprovalState = EntityInModel.ApprovalStates.Working
            Else
                newApprovalState = -1 ' Invalid value - change if further cases added
                'Does not allow an enabled / disabed property to be defined.
            End If

            ' A single group covers the whole selection, so one undo reverts every entity changed
            ' here.
            Dim undoGroup As New UserEdit(ParentModel, "Changing Approval States")
            For Each entity In GetSelectedRowEntities()

                'Set the entity approval status if not already at target status
                If entity.ApprovalStatus <> newApprovalState Then
                    ' Each changed entity gets its own edit under undoGroup before its status is
                    ' set. The LowerEdits check below depends on these edits.
                    Dim edit = New UserEdit(entity, undoGroup)
                    entity.SetApprovalStatusWithChecks(newApprovalState)
                    RefreshRowDetails(entity, GetActiveDGV())

                End If
            Next
            'New all changes to the database and store in the undogroup.
            If undoGroup.LowerEdits.Count > 0 Then
                undoGroup.SubmitGroupToDbForUndoChanges()
            Else
                undoGroup.Delete()
            End If
            ' The approval table is refreshed even when no entity changed.
            UpdateApprovalTable(sourceDataGridView)
        Catch ex As Exception
            ' Any exception is reported through ErrorsFromGUI and is not passed out of the click
            ' handler.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region "Manging the spreadsheet for the MAC table"

    Private Function GetWellInScenario(columnIndex As Integer, rowIndex As Integer) As WellProperties
        'Acctually gets the well in scenario.
        Dim properties As EntityInScenario = GetDataEntityInScenario(WellsDGV, columnIndex, rowIndex)

        If properties IsNot Nothing Then
            ' The DirectCast throws if the scenario entity in this cell is not WellProperties.
            Return DirectCast(properties, WellProperties)
        Else
            Return Nothing
        End If
    End Function

    Private Function GetNodeInScenario(columnIndex As Integer, rowIndex As Integer) As NodeProperties
        Dim properties As EntityInScenario = GetDataEntityInScenario(NodesDGV, columnIndex, rowIndex)

        If properties IsNot Nothing Then
            Return DirectCast(properties, NodeProperties)
        Else
            Return Nothing
        End If
    End Function

    Private Function GetDataEntityInScenario(dgvTable As EvvezoDataGridView, columnIndex As Integer, rowIndex As Integer) As EntityInScenario

        ' Out-of-range indices, such as -1 for a header cell, return Nothing instead of throwing.
        If rowIndex < 0 OrElse rowIndex >= dgvTable.RowCount OrElse columnIndex < 0 OrElse columnIndex >= dgvTable.ColumnCount Then
            'At this point entities are required to be visible.
            Return Nothing
        End If

        ' Get the row's Entity
        Dim Row = DirectCast(dgvTable.Rows(rowIndex).Tag, EntityInModel)
        ' Rows without an entity and deleted entities are both treated as having no data.
        If Row Is Nothing OrElse Row.IsDeleted Then Return Nothing

        ' Get the column's Scenario
        Dim sc As Scenario
        ' The scenario comes from the column, so each column of the table stands for one scenario.
        sc = EvvezoDataGridView.FilterAndScenarioForThisColumn(dgvTable.Columns(columnIndex)).Scenario

        ' Get the Entity in that scenario
        Return Row.ScenarioEntity(sc)

    End Function




    Private Sub ClearCategorisationMenuItems()
        ' When no categorisation items have been recorded, the method does nothing.
        If m_CategorisationMenuItemsToClear IsNot Nothing Then
            For Each item In m_CategorisationMenuItemsToClear
                For Each subItem In item.DropDownItems
                    ' Only ToolStripMenuItem entries carry a Tag to clear. Separators and other
                    ' items are skipped.
                    If TypeOf subItem Is ToolStripMenuItem Then
                        DirectCast(subItem, ToolStripMenuItem).Tag = Nothing
                    End If
                Next
                ' Tags are cleared before removal so the removed items keep no references to the
                ' objects they were tagged with.
                item.Tag = Nothing
                AssignToCategoryToolStripMenuItem.DropDownItems.Remove(item)
            Next
            ' The list is emptied so the next call does not try to remove the same items again.
            m_CategorisationMenuItemsToClear.Clear()
        End If
    End Sub

    ''' <summary>
    ''' ViewSpecificContextMenu - Accesses the Approval manager context menu strip to allow the allocation of a new approval.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overrides ReadOnly Property ViewSpecificContextMenu() As ContextMenuStrip
        Get
            ' This view supplies the approval menu as its context menu, so the approval actions
            ' above are reached through it.
            Return ApprovalManagerContextMenuStrip
        End Get
    End Property

#End Region

End Class
