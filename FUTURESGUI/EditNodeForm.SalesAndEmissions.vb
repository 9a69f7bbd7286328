' Copies edits from the node form's sales, emissions, fuel, flare, pressure-table and flow-option
' controls into DataNode, then raises the model's user-action completion events. Text values are
' converted from GUI strings to field units before they are stored. Most handlers follow one
' pattern: write to the node, raise completion events, and on any exception report it through
' Utilities.ErrorsFromGUI and raise the exception-handling variant of those events. Several
' checkbox and radio handlers return early while m_Initialising or m_ReadingFormDataFromEntity is
' set, so filling the form from the entity does not write values back.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports FUTURES.Core
Imports FUTURES.Core.FuturesTimeSeriesDataList
Imports FUTURES.Core.NodeProperties

Partial Class EditNodeForm
    Inherits EditRunEntityForm

    ''' <summary>
    ''' Both pressure-table grids share this handler. Leaving a grid commits its contents to the
    ''' entity, and RegularisePressureCalcLists then runs on the node before completion events are
    ''' raised through GUINode.
    ''' </summary>
    Private Sub RatePressureTable_Leave(sender As Object, e As EventArgs) Handles LiquidHeadDGV.Leave, GasCompressionDGV.Leave
        Try
            ' The cast relies on the Handles list: only the two EvvezoDataGridView grids reach
            ' this handler.
            WritePressureTableToEntity(CType(sender, EvvezoDataGridView))
            DataNode.RegularisePressureCalcLists()
            GUINode.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves six sales and cost text boxes. It picks the target property by matching
    ''' the sender's Name against each box's Name, so each box needs a unique name for its value to
    ''' land in the right property.
    ''' </summary>
    Private Sub salesObjectiveTextBox_Validating(sender As Object, e As CancelEventArgs) Handles salesGHGCostTextBox.Validating, salesGasValueTextBox.Validating, salesOilValueTextBox.Validating, salesPowerCostTextBox.Validating, salesUDFValueTextBox.Validating, salesWaterValueTextBox.Validating
        Try
            Dim objTB = CType(sender, TextBox)
            Select Case objTB.Name
                Case salesOilValueTextBox.Name
                    DataNode.OilValue = ConvertFromGuiStringToFieldUnits(objTB.Text, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                Case salesGasValueTextBox.Name
                    DataNode.GasValue = ConvertFromGuiStringToFieldUnits(objTB.Text, PhysicalQuantityList.ftInverseGas, 1, 1)
                Case salesWaterValueTextBox.Name
                    DataNode.WaterValue = ConvertFromGuiStringToFieldUnits(objTB.Text, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                Case salesUDFValueTextBox.Name
                    ' The UDF value takes its physical quantity from the parent model rather than
                    ' from a fixed PhysicalQuantityList entry, so its units follow the model's UDF
                    ' setup.
                    DataNode.UdfValue = ConvertFromGuiStringToFieldUnits(objTB.Text, DataNode.ParentModel.UdfInverseRatePhysicalQuantity, 1, 1)
                Case salesPowerCostTextBox.Name
                    ' Power and GHG costs are both converted as ftOther.
                    DataNode.PowerCost = ConvertFromGuiStringToFieldUnits(objTB.Text, PhysicalQuantityList.ftOther, 1, 1)
                Case salesGHGCostTextBox.Name
                    DataNode.GhgCost = ConvertFromGuiStringToFieldUnits(objTB.Text, PhysicalQuantityList.ftOther, 1, 1)
            End Select
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Resizes the grid to fit its headers, columns and rows whenever its visibility changes.
    ''' </summary>
    Private Sub gridConversionFactors_VisibleChanged(sender As Object, e As EventArgs) Handles gridConversionFactors.VisibleChanged
        Try
            ' While the designer adds the grid, before its columns and rows, Mono works out header sizes of 0 and refuses them.
            If gridConversionFactors.RowCount = 0 Then Exit Sub
            With gridConversionFactors
                .AutoResizeColumns()
                .AutoResizeColumnHeadersHeight()
                .AutoResizeRows()
                .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
                ' For example, with row headers 80 pixels wide and two visible columns of 60,
                ' totalWidth is 200. The grid is then set to 202 because of the 2 added below.
                ' Height is worked out the same way from the column header and the visible rows.
                Dim totalWidth As Integer = .RowHeadersWidth + .Columns.GetColumnsWidth(DataGridViewElementStates.Visible)
                Dim totalHeight As Integer = .ColumnHeadersHeight + .Rows.GetRowsHeight(DataGridViewElementStates.Visible)
                Dim siz As New Size(totalWidth + 2, totalHeight + 2)
                .Size = siz
            End With
            ' When the grid is disabled, its selection and current cell are cleared so that no
            ' cell appears selected.
            If Not gridConversionFactors.Enabled Then
                gridConversionFactors.ClearSelection()
                gridConversionFactors.CurrentCell = Nothing
            End If
        Catch ex As Exception
            ' Unlike the other handlers, this one passes False as the first argument and raises no
            ' completion events.
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Switching between the two buttons fires CheckedChanged on both of them. Returning on the
    ''' unchecked one means the flag is written only once, from the newly checked button.
    ''' </summary>
    Private Sub GHGEmissionsRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles SpecifyGHGValuesRadioButton.CheckedChanged, CalculateGHGFromCompositionRadioButton.CheckedChanged
        Try
            If CType(sender, RadioButton).Checked = False Then Exit Sub
            ' The flag is True exactly when calculate-from-composition is the selected option.
            DataNode.CalculateGhgFromCompositionFlag = CalculateGHGFromCompositionRadioButton.Checked
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    Private Sub fuelGasTextBox_Validating(sender As Object, e As CancelEventArgs) Handles fuelGasTextBox.Validating
        Try
            ' This gas-rate conversion passes 1000 as the third argument, where the liquid-rate
            ' fields pass 1. The base fuel gas and base flare handlers do the same.
            DataNode.FuelGas_Per_kW = ConvertFromGuiStringToFieldUnits(fuelGasTextBox.Text, PhysicalQuantityList.ftGasRate, 1000, 1)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    Private Sub fuelOilTextBox_Validating(sender As Object, e As CancelEventArgs) Handles fuelOilTextBox.Validating
        Try
            DataNode.FuelOil_Per_kW = ConvertFromGuiStringToFieldUnits(fuelOilTextBox.Text, PhysicalQuantityList.ftLiquidRate, 1, 1)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    Private Sub GeneratesPowerCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles GeneratesPowerCheckBox.CheckedChanged
        Try
            ' Skipped during form setup and entity reads, so setting Checked from code does not
            ' write back to the node or raise events.
            If m_Initialising = True Or m_ReadingFormDataFromEntity = True Then Exit Sub
            DataNode.IsPowerGenerator = GeneratesPowerCheckBox.Checked
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    Private Sub ShowOtherLinksButton_Click(sender As Object, e As EventArgs) Handles ShowOtherLinksButton.Click
        Try
            ' Opens a table editor over this node's connectors, shown modally over the main window
            ' and disposed when it closes.
            Using frm As New TableEditConnectorForm(MyModelEntity.ParentModel)
                With frm
                    .EntitiesCollection.Clear()
                    .EntitiesCollection.AddRange(GUINode.Connectors)
                    ' Any connector the user adds in the table is attached to this node through
                    ' SetConnectorToThisNode.
                    .SetInitialParametersForAddedEntity = AddressOf SetConnectorToThisNode
                    ' In a production network this node is the connector's source; otherwise it is
                    ' the end node. The matching column is made read-only so the link to this node
                    ' cannot be edited in the table.
                    If GUINode.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        .DGVEditTable.Columns("SourceNodeName").ReadOnly = True
                    Else
                        .DGVEditTable.Columns("EndNodeName").ReadOnly = True
                    End If
                    .ShowDialog(frmMainV2.Instance)
                End With
            End Using
            ' Completion events are raised after the dialog closes, whatever the user did in it.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Called by the connector table form for each added entity. The cast assumes every added
    ''' entity is a Connector, and it fails for any other type.
    ''' </summary>
    Private Sub SetConnectorToThisNode(newEntity As EntityInModel)
        Dim conn = CType(newEntity, Connector)
        If GUINode.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            conn.SourceNode = GUINode
        Else
            conn.EndNode = GUINode
        End If
    End Sub

    ''' <summary>
    ''' Handles both the parent and step-parent reversible-flow boxes. When a box is checked, it
    ''' shows at most one information message.
    ''' </summary>
    Private Sub ReversibleFlowCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ReversibleParentFlowCheckBox.CheckedChanged, ReversibleStepParentFlowCheckBox.CheckedChanged
        Try
            Dim chbx = CType(sender, CheckBox)
            If chbx.Checked Then
                ' The messages are advisory only. The checkbox value is written to the node below
                ' whether or not a message was shown, and unchecking a box shows no message.
                If DataNode.PressureCalcType <> NodeProperties.PressureCalcTypes.None Then
                    EvvezoTaskDialog.ShowInformationMessage(Me, "Reversible flow is not valid when the pressure calculation option is active.", "", "", "")
                ElseIf chbx Is ReversibleStepParentFlowCheckBox Then
                    Dim stepParentNode = GUINode.StepParentNode
                    If stepParentNode Is Nothing Then
                        EvvezoTaskDialog.ShowInformationMessage(Me, "Please specify a step-parent node.", "", "", "")
                    Else
                        ' This check is reached only when a step-parent node exists and the
                        ' pressure calculation is off.
                        If DataNode.TopChoke.FractionToStepParent <> Choke.FractionToStepParentOptions.VariableFractions Then
                            EvvezoTaskDialog.ShowInformationMessage(Me, "Reversible flow is only valid when the 'variable split fraction' option to step-parent is selected.", "", "", "")
                        End If
                    End If
                End If
            End If
            If chbx Is ReversibleParentFlowCheckBox Then
                DataNode.ReversibleParentFlow = chbx.Checked
            ElseIf chbx Is ReversibleStepParentFlowCheckBox Then
                DataNode.ReversibleStepParentFlow = chbx.Checked
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Maps three radio buttons onto TwoParentUptimeOption. Only the newly checked button writes,
    ''' and any button other than the FromSplit and Minimum ones selects the maximum option.
    ''' </summary>
    Private Sub UptimeFromSplitRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles UptimeFromSplitRadioButton.CheckedChanged, UptimeMaximumRadioButton.CheckedChanged, UptimeMinimumRadioButton.CheckedChanged
        Try
            ' No completion events are raised in this handler.
            If m_Initialising = True Or m_ReadingFormDataFromEntity = True Then Exit Sub
            If CType(sender, RadioButton).Checked = False Then Exit Sub
            If sender Is UptimeFromSplitRadioButton Then
                DataNode.TwoParentUptimeOption = NodeProperties.TwoParentUptimeOptions.FromSplit
            ElseIf sender Is UptimeMinimumRadioButton Then
                DataNode.TwoParentUptimeOption = NodeProperties.TwoParentUptimeOptions.MinimumOfParentAndStepParent
            Else
                DataNode.TwoParentUptimeOption = NodeProperties.TwoParentUptimeOptions.MaximumOfParentAndStepParent
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub viewVLPChartButton_Click(sender As Object, e As EventArgs) Handles viewVLPChartButton.Click
        Try
            ' A VLP chart needs the node's top pipeline. Without one, the user only gets a
            ' message.
            If DataNode.TopPipeline IsNot Nothing Then
                Using frm As New frmFutureVLPChart(DataNode.TopPipeline)
                    ' The chart's unit system is copied from the parent model before the chart is
                    ' shown.
                    frm.IsMetricUnits = MyModelEntity.ParentModel.IsMetricUnits
                    frm.ShowAsModalDialog(frmMainV2.Instance)
                End Using
            Else
                EvvezoTaskDialog.ShowInformationMessage(Me, "There is no pipeline associated with this well segment to plot a VLP chart.", "", "", "")
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub BaseFuelGasTextBox_Validating(sender As Object, e As CancelEventArgs) Handles BaseFuelGasTextBox.Validating
        Try
            ' The base fuel gas rate uses the same gas-rate conversion, with 1000, as fuel gas per
            ' kW.
            DataNode.FuelGasRateConstant = ConvertFromGuiStringToFieldUnits(BaseFuelGasTextBox.Text, PhysicalQuantityList.ftGasRate, 1000, 1)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    Private Sub BaseFuelOilTextBox_Validating(sender As Object, e As CancelEventArgs) Handles BaseFuelOilTextBox.Validating
        Try
            ' The base fuel oil rate uses the liquid-rate conversion, with 1, like fuel oil per
            ' kW.
            DataNode.FuelOilRateConstant = ConvertFromGuiStringToFieldUnits(BaseFuelOilTextBox.Text, PhysicalQuantityList.ftLiquidRate, 1, 1)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub BaseFlareTextBox_Validating(sender As Object, e As CancelEventArgs) Handles BaseFlareTextBox.Validating
        Try
            ' The flare constant is converted as a gas rate with 1000, like the fuel gas fields.
            DataNode.FlareRateConstant = ConvertFromGuiStringToFieldUnits(BaseFlareTextBox.Text, PhysicalQuantityList.ftGasRate, 1000, 1)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub FlarePerUnitTextBox_Validating(sender As Object, e As CancelEventArgs) Handles FlarePerUnitTextBox.Validating
        Try
            ' The flare fraction is converted as ftOther, so it keeps its value as a plain number
            ' rather than a rate.
            DataNode.FlareFraction = ConvertFromGuiStringToFieldUnits(FlarePerUnitTextBox.Text, PhysicalQuantityList.ftOther, 1, 1)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub AllowVfpExtrapolationCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AllowVfpExtrapolationCheckBox.CheckedChanged
        Try
            ' Uses the same load guard as the other checkboxes, but raises no completion events
            ' after writing.
            If m_Initialising = True Or m_ReadingFormDataFromEntity = True Then Exit Sub
            DataNode.IsAllowedToExtrapolatePipelineTable = AllowVfpExtrapolationCheckBox.Checked
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
