' Carries edits from the node form's pressure, constraint, uptime, lift gas, allocation and
' pressure-calculation controls into the node's data objects, with one event handler per control
' or control group. The CheckedChanged and SelectedIndexChanged handlers first return early while
' the form is initialising or being filled from the entity. Each handler then reads its control,
' converts quantity text from the displayed units to field units with
' ConvertFromGuiStringToFieldUnits, writes the property and calls RaiseUserActionCompletionEvents.
' Errors go to Utilities.ErrorsFromGUI, and most handlers then call the exception-handling variant
' of the completion call. The two rate grids are read from and written back to the entity as two
' parallel columns through shared helper routines.
Imports System.ComponentModel
Imports FUTURES.Core

Partial Friend Class EditNodeForm
    Inherits EditRunEntityForm

    ''' <summary>
    ''' Validating fires each time focus leaves the box, so the water cut is stored on the top choke
    ''' even if the text did not change. The text is converted as a dimensionless ftOther quantity.
    ''' Unlike the CheckedChanged handlers, there is no initialisation guard here.
    ''' </summary>
    Private Sub AbandonmentWaterCutTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles AbandonmentWaterCutTextBox.Validating

        Try
            DataNode.TopChoke.AbandonmentWaterCut = ConvertFromGuiStringToFieldUnits(AbandonmentWaterCutTextBox.Text, PhysicalQuantityList.ftOther, 1.0, 1.0)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ' If conversion or the property setter throws, the error is reported and completion
            ' events are still raised through the exception-handling variant, so listeners learn
            ' of the action even when it failed. The other handlers that use this pair follow the
            ' same rule.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub ControllablePressureDropCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ControllablePressureDropCheckBox.CheckedChanged

        Try
            ' CheckedChanged also fires when the form loads values from the entity. Without this
            ' guard, reading the form would write those same values back and raise completion
            ' events.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            DataNode.TopChoke.ControllablePressureDrop = ControllablePressureDropCheckBox.Checked
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub ManifoldPressureRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles ManifoldPressureIsMinRadioButton.CheckedChanged, ManifoldPressureIsEqualityRadioButton.CheckedChanged, ManifoldPressureIsMaxRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' Moving between radio buttons in a group raises CheckedChanged twice: once for the
            ' button being cleared and once for the one being set. Exiting on the cleared one
            ' means the constraint type is written only once per switch.
            Dim selectedRadioButton As RadioButton = sender
            If selectedRadioButton.Checked = False Then Exit Sub

            ' Max maps to LessThanOrEquals and Equality maps to Equality. Any other state, which
            ' here is the Min button, maps to MoreThanOrEquals.
            If ManifoldPressureIsMaxRadioButton.Checked Then
                DataNode.ManifoldPressureConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
            ElseIf ManifoldPressureIsEqualityRadioButton.Checked Then
                DataNode.ManifoldPressureConstraintType = Constraint.ConstraintTypes.Equality
            Else
                DataNode.ManifoldPressureConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub ManifoldPressureTextBox_Validating(sender As Object, e As CancelEventArgs) Handles ManifoldPressureTextBox.Validating
        Try

            ' Only text that IsNumeric accepts is converted as a pressure. Anything else, such as
            ' an empty box or "abc", takes the NaN branch instead of throwing.
            If IsNumeric(ManifoldPressureTextBox.Text) Then
                DataNode.ManifoldPressureLimit = ConvertFromGuiStringToFieldUnits(ManifoldPressureTextBox.Text, PhysicalQuantityList.ftPressure, 1.0, 1.0)
            Else
                'Assume that whether or not we write a constraint is controlled instead by radial radio buttons
                ' and that a blank box means we have no value set.
                DataNode.ManifoldPressureLimit = Double.NaN
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the manifold group, but the chosen constraint type is written to
    ''' ThpLimitType.
    ''' </summary>
    Private Sub PipeEndPressureRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles PipeEndPressureIsMinRadioButton.CheckedChanged, PipeEndPressureIsEqualityRadioButton.CheckedChanged, PipeEndPressureIsMaxRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim selectedRadioButton As RadioButton = sender
            If selectedRadioButton.Checked = False Then Exit Sub

            If PipeEndPressureIsMaxRadioButton.Checked Then
                DataNode.ThpLimitType = Constraint.ConstraintTypes.LessThanOrEquals
            ElseIf PipeEndPressureIsEqualityRadioButton.Checked Then
                DataNode.ThpLimitType = Constraint.ConstraintTypes.Equality
            Else
                DataNode.ThpLimitType = Constraint.ConstraintTypes.MoreThanOrEquals
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub PipeEndPressureTextBox_Validating(sender As Object, e As CancelEventArgs) Handles PipeEndPressureTextBox.Validating
        Try
            ' Mirrors the manifold pressure box: numeric text is converted to field pressure units
            ' and stored in ThpLimit, and anything else stores NaN.
            If IsNumeric(PipeEndPressureTextBox.Text) Then
                DataNode.ThpLimit = ConvertFromGuiStringToFieldUnits(PipeEndPressureTextBox.Text, PhysicalQuantityList.ftPressure, 1.0, 1.0)
            Else
                'Assume that whether or not we write a constraint is controlled instead by radial radio buttons
                ' and that a blank box means we have no value set.
                DataNode.ThpLimit = Double.NaN
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub FprDataCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles FprDataCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' This flag is held on GUINode, not on DataNode like most settings in this file.
            GUINode.ReportFlowPressureRelationFlag = FprDataCheckBox.Checked
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub tubingNameBrowseButton_Click(sender As Object, e As EventArgs) Handles tubingNameBrowseButton.Click
        Try

            ' The dialog opens at the model database's address and the recent pipeline folder, and
            ' it fills tubingNameTextBox. The pipeline is then created from that text box's
            ' contents, the same call the Validating handler makes, so browsing and typing end in
            ' the same state.
            FileUtilities.ShowOpenRunDialog(tubingNameTextBox,
                                            MyModelEntity.ParentModel.Database.Address,
                                            FUTUREDatabase.RecentFolderTypes.OpenPipeline,
                                            EvvezoBrowser.TypesToOpen.Pipelines,
                                            False)
            DataNode.CreatePipelineFromLongName(tubingNameTextBox.Text)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub tubingNameTextBox_Validating(sender As Object, e As CancelEventArgs) Handles tubingNameTextBox.Validating
        Try
            ' This runs on every focus loss, even when the text is unchanged, so
            ' CreatePipelineFromLongName is called again each time.
            DataNode.CreatePipelineFromLongName(tubingNameTextBox.Text)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ShowCurbsButton_Click(sender As Object, e As EventArgs) Handles ShowCurbsButton.Click
        Try

            ' The table form receives SetNodeToModifyToThisNode as its callback for setting up
            ' entities that are added inside it.
            Dim CurbEditForm As New TableEditCurbForm(MyModelEntity.ParentModel) With {
                        .SetInitialParametersForAddedEntity = AddressOf SetNodeToModifyToThisNode
                    }
            ' The collection is cleared and refilled from GetAllCurbs, so the table lists only
            ' this node's curbs. The EntityForModificationName column is made read-only so it
            ' cannot be edited in the grid.
            CurbEditForm.EntitiesCollection.Clear()
            CurbEditForm.EntitiesCollection.AddRange(GUINode.GetAllCurbs)
            CurbEditForm.DGVEditTable.Columns("EntityForModificationName").ReadOnly = True
            ' ShowDialog blocks until the table form closes, with the main window as owner. A form
            ' shown modally is not disposed when it closes, so Close and Dispose follow
            ' explicitly.
            CurbEditForm.ShowDialog(frmMainV2.Instance)
            CurbEditForm.Close()
            CurbEditForm.Dispose()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#Region "GHG/Lift Gas Supply"

    ''' <summary>
    ''' One handler serves both check boxes. The sender's identity decides which DataNode flag
    ''' receives the Checked state, and a sender matching neither changes nothing.
    ''' </summary>
    Private Sub supplyCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles LiftGasSupplyCheckBox.CheckedChanged, GHGSourceCheckBox.CheckedChanged
        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim selectedCheckBox As CheckBox = sender
            If selectedCheckBox Is LiftGasSupplyCheckBox Then
                DataNode.IsLiftGasSupply = selectedCheckBox.Checked
            ElseIf selectedCheckBox Is GHGSourceCheckBox Then
                DataNode.IsGhgSource = selectedCheckBox.Checked
            End If


            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region

#Region "Uptime and Constraints"
    Private Sub CalendarOrOperatingDayConstraints_CheckedChanged(sender As Object, e As EventArgs) Handles OperatingDayConstraintsRadioButton.CheckedChanged, CalendarDayConstraintsRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim selectedRadioButton As RadioButton = sender
            ' Exiting on the button being cleared limits each switch to one write.
            ' IsCalendarDayConstraint becomes True only when the calendar-day button ends up
            ' checked.
            If selectedRadioButton.Checked = False Then Exit Sub

            If CalendarDayConstraintsRadioButton.Checked Then
                DataNode.IsCalendarDayConstraint = True
            Else
                DataNode.IsCalendarDayConstraint = False
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub UptimeCalculationsRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles IndependentUptimeRadioButton.CheckedChanged, DependentUptimeRadioButton.CheckedChanged, MaxChildUptimeRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim selectedRadioButton As RadioButton = sender
            If selectedRadioButton.Checked = False Then Exit Sub

            ' The option is chosen by the sender's identity. Independent maps to UptimeFactorOnly,
            ' Dependent to ProductOfUptimeFactorAndParentalUptime, and MaxChild to
            ' MaximumChildUptime. An unmatched sender leaves UptimeOption as it was.
            If sender Is IndependentUptimeRadioButton Then
                DataNode.UptimeOption = NodeProperties.UptimeOptions.UptimeFactorOnly
            ElseIf sender Is DependentUptimeRadioButton Then
                DataNode.UptimeOption = NodeProperties.UptimeOptions.ProductOfUptimeFactorAndParentalUptime
            ElseIf sender Is MaxChildUptimeRadioButton Then
                DataNode.UptimeOption = NodeProperties.UptimeOptions.MaximumChildUptime
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub ConstraintScalingCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ConstraintScalingCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' Copies the check state straight into the top choke's IsProportionalToPressure flag.
            DataNode.TopChoke.IsProportionalToPressure = ConstraintScalingCheckBox.Checked
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ReferencePressureTextBox_Validating(sender As Object, e As CancelEventArgs) Handles ReferencePressureTextBox.Validating
        Try
            ' Non-numeric text stores 1.0 directly, without going through the conversion. The
            ' fallback is therefore already in field units and does not depend on the displayed
            ' pressure unit.
            If IsNumeric(ReferencePressureTextBox.Text) Then
                DataNode.TopChoke.ReferencePressure = ConvertFromGuiStringToFieldUnits(ReferencePressureTextBox.Text, PhysicalQuantityList.ftPressure, 1.0, 1.0)
            Else
                DataNode.TopChoke.ReferencePressure = 1.0
            End If


            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub PressureResidualTextBox_Validating(sender As Object, e As CancelEventArgs) Handles PressureResidualTextBox.Validating
        Try
            ' As with the reference pressure, the 50.0 fallback bypasses conversion and is stored
            ' as a field-unit value. Only numeric text is converted from the displayed pressure
            ' unit.
            If IsNumeric(PressureResidualTextBox.Text) Then
                DataNode.MaxPressureResidual = ConvertFromGuiStringToFieldUnits(PressureResidualTextBox.Text, PhysicalQuantityList.ftPressure, 1.0, 1.0)
            Else
                DataNode.MaxPressureResidual = 50.0
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    Private Sub FractionAtZeroPressureTextBox_Validating(sender As Object, e As CancelEventArgs) Handles FractionAtZeroPressureTextBox.Validating
        Try
            ' There is no IsNumeric check here, unlike the pressure boxes. What happens with
            ' non-numeric text depends on the converter, and any exception it throws lands in the
            ' catch.
            DataNode.TopChoke.FractionAtZeroPressure = ConvertFromGuiStringToFieldUnits(FractionAtZeroPressureTextBox.Text, PhysicalQuantityList.ftOther, 1.0, 1.0)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    Private Sub WaterCutAndGorConstraintTextBoxes_Validating(sender As Object, e As CancelEventArgs) Handles WaterCutConstraintTextBox.Validating, PgorConstraintTextBox.Validating, TgorConstraintTextBox.Validating
        Try
            'The GUI holds the data in the current units, while the db holds it in the
            ' base units (and this routine will convert it to the base units)
            Dim selectedTextBox As TextBox = sender
            Dim GuiString As String
            If IsNumeric(selectedTextBox.Text) Then
                GuiString = selectedTextBox.Text
                'Negative values are set to zero
                If GuiString < 0 Then GuiString = 0
            Else
                ' Non-numeric text is passed to the converter as Nothing, so the stored value for
                ' a blank box is whatever the converter returns for Nothing.
                GuiString = Nothing
            End If
            With DataNode
                ' The match is on control names. Water cut is converted as ftOther, while TGOR and
                ' PGOR are converted with the ftGOR unit family.
                Select Case selectedTextBox.Name
                    Case WaterCutConstraintTextBox.Name
                        .WaterCutConstraint = ConvertFromGuiStringToFieldUnits(GuiString, PhysicalQuantityList.ftOther, 1.0, 1.0)

                    Case TgorConstraintTextBox.Name
                        .TGORConstraint = ConvertFromGuiStringToFieldUnits(GuiString, PhysicalQuantityList.ftGOR, 1.0, 1.0)
                    Case PgorConstraintTextBox.Name
                        .PGORConstraint = ConvertFromGuiStringToFieldUnits(GuiString, PhysicalQuantityList.ftGOR, 1.0, 1.0)
                End Select
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    Private Sub LiftGasRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles LiftGasFromWellsRadioButton.CheckedChanged, LiftGasCompressorRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim selectedRadioButton As RadioButton = sender
            If selectedRadioButton.Checked = False Then Exit Sub

            ' IsLiftGasCompressor is True only for the compressor button. Selecting the from-wells
            ' button sets it False.
            If selectedRadioButton Is LiftGasCompressorRadioButton Then
                DataNode.IsLiftGasCompressor = True
            Else
                DataNode.IsLiftGasCompressor = False
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub SalesAllocationMethodRadioButtons_CheckedChanged(sender As Object, e As EventArgs) Handles SalesAllocationByFlowFromWellToNodeRadioButton.CheckedChanged, SalesAllocationByWellHeadRatesRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim SourceRadioButton As RadioButton = sender
            If SourceRadioButton.Checked = False Then Exit Sub

            ' The method is written to GUINode. The well-head-rates button selects WellHeadRates,
            ' and the other button in the pair selects FlowFromWellToNode.
            If SourceRadioButton Is SalesAllocationByWellHeadRatesRadioButton Then
                GUINode.SalesAllocationMethod = Node.SalesAllocationMethods.WellHeadRates
            Else
                GUINode.SalesAllocationMethod = Node.SalesAllocationMethods.FlowFromWellToNode
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

#End Region

    Private Sub AllocationCategoryComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AllocationCategoryComboBox.SelectedIndexChanged
        Try
            If m_Initialising OrElse m_ReadingFormDataFromEntity Then Exit Sub
            ' The category is looked up by the combo box's displayed text, not by its index. The
            ' result is assigned as returned.
            Dim selectedCategory = ParentModel.CategoryFoundFromName(AllocationCategoryComboBox.Text, False)
            GUINode.CategoryForSalesAllocation = selectedCategory
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#Region "Pressure Calculation"

    Private Function GetSelectedPCalcType() As NodeProperties.PressureCalcTypes
        ' Only radio buttons inside PCalcSelectionFlowLayoutPanel are considered. When none is
        ' checked, FirstOrDefault yields Nothing, which matches no option, so the function returns
        ' None.
        Dim SelectedPCalcRadioButton = PCalcSelectionFlowLayoutPanel.Controls.OfType(Of RadioButton).FirstOrDefault(Function(rb) rb.Checked)
        If SelectedPCalcRadioButton Is PCalcVFPTableOption Then
            Return (NodeProperties.PressureCalcTypes.VFPTable)
        ElseIf SelectedPCalcRadioButton Is PCalcLinearOption Then
            Return (NodeProperties.PressureCalcTypes.Linear)
        ElseIf SelectedPCalcRadioButton Is PCalcHeadTableOption Then
            Return (NodeProperties.PressureCalcTypes.HeadVsLiquidRateTable)
        ElseIf SelectedPCalcRadioButton Is PCalcRatioTableOption Then
            Return (NodeProperties.PressureCalcTypes.CompressionRatioVsGasRateTable)
        Else
            Return (NodeProperties.PressureCalcTypes.None)
        End If
    End Function

    Private Sub CalculatePressuresCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CalculatePressuresCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' Turning calculation on re-reads the radio selection, so the previously chosen type
            ' comes back. Turning it off stores None but leaves the radio buttons as they are,
            ' ready for re-checking.
            If CType(sender, CheckBox).Checked = True Then
                DataNode.PressureCalcType = GetSelectedPCalcType()
            Else
                DataNode.PressureCalcType = NodeProperties.PressureCalcTypes.None

            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub PCalcOption_CheckedChanged(sender As Object, e As EventArgs) Handles PCalcLinearOption.CheckedChanged, PCalcVFPTableOption.CheckedChanged, PCalcHeadTableOption.CheckedChanged, PCalcRatioTableOption.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' The button being cleared is ignored. The type is then recomputed from the panel
            ' rather than from the sender, so the result is the same whichever button fired last.
            If CType(sender, RadioButton).Checked = False Then Exit Sub

            DataNode.PressureCalcType = GetSelectedPCalcType()
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub HideAllPressureCalcInputGroupsExcept(ByVal controlToShow As Control)
        Dim controlsToConsider() As Control = New Control() {VFPInputGroupBox, PipelineLinearCoefficentsGroupBox, LiquidHeadDGV, GasCompressionDGV}
        For Each ctrlGrp In controlsToConsider
            ' Exactly the matching group becomes visible. Passing Nothing, or a control that is
            ' not in the array, hides all four groups.
            ctrlGrp.Visible = If(controlToShow Is ctrlGrp, True, False)
        Next


    End Sub


    Private Sub ReadLiquidHeadTableFromEntity()
        Dim ReadData() As String
        ' Stored rates are converted from field units into GUI strings for column 0, and their
        ' count sets how many rows are kept.
        ReadData = ParentModel.ConvertListOfFieldUnitDoublesToGUIStringArray(DataNode.PressureCalcLiquidRates, PhysicalQuantityList.ftLiquidRate)
        LiquidHeadDGV.SetColumnDataFromArray(0, ReadData)
        ' The extra row beyond the data count is kept as a spare; for example, 3 rates keep 4
        ' rows. Rows left over from a longer earlier table are cut off. The trim uses only the
        ' rate count, even though the head column is written with its own length.
        Dim LengthToWrite As Integer = ReadData.Count + 1
        ReadData = ParentModel.ConvertListOfFieldUnitDoublesToGUIStringArray(DataNode.PressureCalcHeads, PhysicalQuantityList.ftPressure)
        LiquidHeadDGV.SetColumnDataFromArray(1, ReadData)
        If LiquidHeadDGV.RowCount > LengthToWrite Then LiquidHeadDGV.RowCount = LengthToWrite
    End Sub

    Private Sub ReadGasCompressionRatioTableFromEntity()
        Dim readData() As String
        ' Works the same way as the liquid head table: gas rates go into column 0 and set the kept
        ' row count, and compression ratios go into column 1 as ftOther values.
        readData = ParentModel.ConvertListOfFieldUnitDoublesToGUIStringArray(DataNode.PressureCalcGasRates, PhysicalQuantityList.ftGasRate)
        GasCompressionDGV.SetColumnDataFromArray(0, readData)
        Dim LengthToWrite As Integer = readData.Count + 1
        readData = ParentModel.ConvertListOfFieldUnitDoublesToGUIStringArray(DataNode.PressureCalcCompressionRatios, PhysicalQuantityList.ftOther)
        GasCompressionDGV.SetColumnDataFromArray(1, readData)
        If GasCompressionDGV.RowCount > LengthToWrite Then GasCompressionDGV.RowCount = LengthToWrite
    End Sub

    Private Sub WritePressureTableToEntity(senderDGV As DataGridView)
        ' The target table is chosen by grid identity. Completion events are raised once after the
        ' write, even if the grid matches neither table.
        If senderDGV Is LiquidHeadDGV Then
            WriteLiquidHeadTableToEntity()
        ElseIf senderDGV Is GasCompressionDGV Then
            WriteGasCompressionRatioTableToEntity()
        End If
        MyModelEntity.RaiseUserActionCompletionEvents(Me)

    End Sub

    Private Sub WriteLiquidHeadTableToEntity()
        ' Each column is read as strings and converted back to field units. The two lists are
        ' assigned separately, so each length follows its own column.
        Dim data() As String = LiquidHeadDGV.GetColumnDataAsStringArray(0)

        DataNode.PressureCalcLiquidRates = ParentModel.ConvertGUIStringArrayToListOfFieldUnitDoubles(data, PhysicalQuantityList.ftLiquidRate)
        data = LiquidHeadDGV.GetColumnDataAsStringArray(1)
        DataNode.PressureCalcHeads = ParentModel.ConvertGUIStringArrayToListOfFieldUnitDoubles(data, PhysicalQuantityList.ftPressure)

    End Sub


    Private Sub WriteGasCompressionRatioTableToEntity()
        With GasCompressionDGV
            ' Gas rates use the ftGasRate units and compression ratios are converted as
            ' dimensionless ftOther values, both replacing the stored lists whole.
            Dim data() As String = GasCompressionDGV.GetColumnDataAsStringArray(0)
            DataNode.PressureCalcGasRates = ParentModel.ConvertGUIStringArrayToListOfFieldUnitDoubles(data, PhysicalQuantityList.ftGasRate)
            data = GasCompressionDGV.GetColumnDataAsStringArray(1)
            DataNode.PressureCalcCompressionRatios = ParentModel.ConvertGUIStringArrayToListOfFieldUnitDoubles(data, PhysicalQuantityList.ftOther)
        End With

    End Sub

#End Region

    Private Sub RatePressureTable_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles LiquidHeadDGV.CellEndEdit, GasCompressionDGV.CellEndEdit
        Try
            ' Each finished cell edit rewrites both columns of that table to the entity, not just
            ' the edited cell.
            WritePressureTableToEntity(CType(sender, EvvezoDataGridView))
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub RatePressureTable_CellsPasted(sender As Object, e As CellsPastedEventArgs) Handles LiquidHeadDGV.CellsPasted, GasCompressionDGV.CellsPasted
        Try
            ' A paste that attempted no cells leaves the grid as it was, so the write and the
            ' completion events are skipped.
            If e.CellsAttempted.Count = 0 Then Exit Sub
            WritePressureTableToEntity(CType(sender, EvvezoDataGridView))
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

End Class
