' Pushes user edits from the node editing form into the model: rate, pressure, power and
' greenhouse-gas constraints, fixed bottom-hole pressure coefficients, step-parent fractions,
' coordinates and flags. Each handler writes to DataNode, DataNode.TopChoke or GUINode, then calls
' MyModelEntity.RaiseUserActionCompletionEvents(Me). On an exception it reports through
' ErrorsFromGUI and calls the _WithExceptionHandling variant instead. The checkbox and radio
' handlers return at once while m_Initialising or m_ReadingFormDataFromEntity is set, so filling
' the form from the entity does not write back into it. The Validating handlers never set
' e.Cancel, so focus moves on even when an entry is rejected.
Imports FUTURES.Core

Partial Class EditNodeForm
    Inherits EditRunEntityForm

    ''' <summary>
    ''' One handler serves every text box in the Handles list and chooses the target property by
    ''' matching the control's Name. A control added to Handles without a matching Case is ignored,
    ''' although the completion event is still raised.
    ''' </summary>
    Private Sub Constraints_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles powerConstraintTextBox.Validating, GHGConstraintTextBox.Validating, injWaterConstraintTextBox.Validating, injGasConstraintTextBox.Validating, H2SFractionTextBox.Validating, CO2FractionTextBox.Validating,
        _pf1_maxrates_1.Validating, _pf1_maxrates_2.Validating, _pf1_maxrates_3.Validating, _pf1_maxrates_4.Validating, _pf1_maxrates_5.Validating, _pf1_maxrates_6.Validating,
        dBHP_dOilRateTextBox.Validating, dBHP_dWaterRateTextBox.Validating, dBHP_dGasRateTextBox.Validating,
        GHGfromOilTextBox.Validating, GHGfromGasTextBox.Validating,
        BHPconstantTextBox.Validating, dBHP_dTHPTextBox.Validating,
        powerBaseLoadTextBox.Validating, powerForOilTextBox.Validating, PowerForWaterTextBox.Validating, powerForTotalGasTextBox.Validating, powerForLiftGasTextBox.Validating, powerForInjWaterTextBox.Validating, powerForInjGasTextBox.Validating,
        UdfConstraintTextBox.Validating, MaxWellCountTextBox.Validating, LiftGasUsedTextBox.Validating, GasLiftTargetTGLRbox.Validating

        Try


            Dim value As String
            ' The direct cast from Object works only because every control in the Handles list is
            ' a TextBox.
            Dim ctrl As TextBox = sender

            ' Text that is not numeric becomes Nothing before conversion, so an empty or mistyped
            ' entry reaches the converter as Nothing rather than failing here. For example, "abc"
            ' gives Nothing and "12.5" gives "12.5".
            If IsNumeric(ctrl.Text) Then value = ctrl.Text Else value = Nothing

            With DataNode
                ' Names are compared as strings, so if two controls shared a name, the first
                ' matching Case would win.
                Select Case ctrl.Name
                    Case _pf1_maxrates_1.Name
                        .OilConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate, 1, 1)
                    Case _pf1_maxrates_2.Name
                        .WaterConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate, 1, 1)
                    Case _pf1_maxrates_3.Name
                        .LiquidConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate, 1, 1)
                    Case _pf1_maxrates_4.Name
                        ' Gas-rate quantities pass 1000 as the third argument, where liquid rates
                        ' pass 1. Lift gas, lift gas used, produced gas and injection gas below
                        ' follow the same pattern.
                        .TotalGasConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate, 1000, 1)
                    Case _pf1_maxrates_5.Name
                        .LiftGasConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate, 1000, 1)
                    Case LiftGasUsedTextBox.Name
                        .LiftGasUsedConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate, 1000, 1)
                    Case GasLiftTargetTGLRbox.Name
                        ' The target gas-liquid ratio uses the ftGOR quantity with both factors at
                        ' 1.
                        .TGLRConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR, 1, 1)
                    Case _pf1_maxrates_6.Name
                        .ProdGasConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate, 1000, 1)
                    Case UdfConstraintTextBox.Name
                        ' The quantity and scale for the user-defined rate come from the parent
                        ' model. The third argument is the reciprocal of the model's
                        ' field-to-metric multiplier, so a multiplier of 4 gives 0.25.
                        .UdfConstraint = ConvertFromGuiStringToFieldUnits(value, GUINode.ParentModel.UdfRatePhysicalQuantity,
                      1 / GUINode.ParentModel.UdfRateFieldToMetricConversionMultiplier, 1)

                    Case BHPconstantTextBox.Name
                        ' basics
                        .BhpConstant_Fixed = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressure, 1, 1)

                    Case dBHP_dTHPTextBox.Name
                        ' The THP derivative is stored through ftOther with both factors at 1, so
                        ' it gets no rate or pressure unit conversion.
                        .dBhp_dThp_Fixed = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1, 1)

                    Case dBHP_dOilRateTextBox.Name
                        ' Oil and water derivatives use the pressure-per-liquid-rate quantity,
                        ' while the gas derivative uses pressure-per-gas-rate.
                        .dBhp_dOil_Fixed = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressurePerLiquidRate, 1, 1)

                    Case dBHP_dWaterRateTextBox.Name
                        .dBhp_dWater_Fixed = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressurePerLiquidRate, 1, 1)

                    Case dBHP_dGasRateTextBox.Name
                        .dBhp_dGas_Fixed = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressurePerGasRate, 1, 1)

                    Case CO2FractionTextBox.Name
                        ' Both gas fractions are stored through ftOther with both factors at 1.
                        .CO2FractionConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1, 1)

                    Case H2SFractionTextBox.Name
                        .H2SFractionConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1, 1)

                    Case injWaterConstraintTextBox.Name
                        .InjectionWaterConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate, 1, 1)

                    Case injGasConstraintTextBox.Name
                        .InjectionGasConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate, 1000, 1)

                    Case powerConstraintTextBox.Name
                        .PowerSuppliedConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1, 1)

                    Case GHGConstraintTextBox.Name
                        .GhgConstraint = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1, 1)

                    Case GHGfromOilTextBox.Name
                        ' The emission factors per oil and per gas volume use the inverse-liquid
                        ' and inverse-gas quantities.
                        .CO2_Per_Stb = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    Case GHGfromGasTextBox.Name
                        .CO2_Per_Kscf = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftInverseGas, 1, 1)

                    Case powerBaseLoadTextBox.Name
                        .PowerUsedConstant = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1, 1)
                    Case powerForOilTextBox.Name
                        ' Each per-fluid power factor is set as a separate member of
                        ' PowerUsedPerFluid. Liquids use ftInverseLiquid and gases use
                        ' ftInverseGas.
                        .PowerUsedPerFluid.Oil = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    Case PowerForWaterTextBox.Name
                        .PowerUsedPerFluid.Water = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    Case powerForTotalGasTextBox.Name
                        .PowerUsedPerFluid.TotalGas = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftInverseGas, 1, 1)
                    Case powerForLiftGasTextBox.Name
                        .PowerUsedPerFluid.LiftGas = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftInverseGas, 1, 1)
                    Case powerForInjWaterTextBox.Name
                        .PowerUsedPerFluid.InjectionWater = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    Case powerForInjGasTextBox.Name
                        .PowerUsedPerFluid.InjectionGas = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftInverseGas, 1, 1)
                    Case MaxWellCountTextBox.Name
                        ' The well count passes through the same converter as the other fields,
                        ' with ftOther and both factors at 1.
                        .MaxWellCount = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1, 1)

                End Select

            End With

            ' This is raised after every successful edit, including one that cleared a value to
            ' Nothing.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ' The error is shown, but the value already held by the node is left unchanged for the
            ' failed field.
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' The meaning of the four text boxes depends on the top choke's FractionToStepParent mode. In
    ''' any mode other than Fixed, the raw text goes through the converter into the node's
    ''' ValueOf…ToStepParent properties, and the UDF box has no branch, so its text is ignored. In
    ''' Fixed mode the text must parse to a fraction in [0, 1], and the choke stores its complement
    ''' as the carry-through factor.
    ''' </summary>
    Private Sub CarryThrough_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
   Handles OilCarryThroughTextBox.Validating, GasCarryThroughTextBox.Validating, WaterCarryThroughTextBox.Validating, UdfCarryThroughTextBox.Validating

        Try
            Dim ctrl As TextBox = sender

            ' The mode is read when the box is validated. Changing the radio button afterwards
            ' does not reconvert text that was entered earlier.
            If DataNode.TopChoke.FractionToStepParent <> Choke.FractionToStepParentOptions.Fixed Then

                With DataNode
                    If ctrl Is OilCarryThroughTextBox Then
                        ' Unlike Constraints_Validating, no IsNumeric filter runs first, so the
                        ' converter receives the text exactly as typed.
                        .ValueOfOilToStepParent = ConvertFromGuiStringToFieldUnits(ctrl.Text, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    ElseIf ctrl Is WaterCarryThroughTextBox Then
                        .ValueOfWaterToStepParent = ConvertFromGuiStringToFieldUnits(ctrl.Text, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    ElseIf ctrl Is GasCarryThroughTextBox Then
                        .ValueOfGasToStepParent = ConvertFromGuiStringToFieldUnits(ctrl.Text, PhysicalQuantityList.ftInverseGas, 1, 1)
                    End If
                End With
            Else
                'Fixed fraction.
                Dim value As Double
                ' TryParse uses the current culture, so empty text fails and gets the same error
                ' as an out-of-range value.
                If Double.TryParse(ctrl.Text, value) Then

                    ' The bounds are inclusive. Entering 0.25 stores 0.75, entering 0 stores 1,
                    ' and entering 1 stores 0.
                    If value >= 0 AndAlso value <= 1 Then
                        With DataNode.TopChoke
                            If ctrl Is OilCarryThroughTextBox Then
                                .OilCarryThroughFactor = 1 - value

                            ElseIf ctrl Is WaterCarryThroughTextBox Then
                                .WaterCarryThroughFactor = 1 - value

                            ElseIf ctrl Is GasCarryThroughTextBox Then
                                .GasCarryThroughFactor = 1 - value

                            ElseIf ctrl Is UdfCarryThroughTextBox Then
                                .UdfCarryThroughFactor = 1 - value

                            End If
                        End With
                    Else
                        ' The exception is caught below and shown through ErrorsFromGUI, and the
                        ' choke factor keeps its previous value.
                        Throw New ApplicationException("Fraction sent to Step-Parent must be between 0 and 1.")
                    End If
                Else
                    ' The same message is used for unparsable text as for an out-of-range number.
                    Throw New ApplicationException("Fraction sent to Step-Parent must be between 0 and 1.")
                End If
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The coordinate is written to GUINode, not DataNode. Double.NaN is passed as the third
    ''' argument, and the optional second argument is left at its default.
    ''' </summary>
    Private Sub xCoordinateBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles xCoordinateBox.Validating
        Try
            GUINode.XCoordinate = Core.Utilities.TextToNumericVar(xCoordinateBox.Text, , Double.NaN)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' This mirrors the X coordinate handler for the Y axis.
    ''' </summary>
    Private Sub yCoordinateBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles yCoordinateBox.Validating
        Try
            GUINode.YCoordinate = Core.Utilities.TextToNumericVar(yCoordinateBox.Text, , Double.NaN)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both the button being cleared and the one being set, so the
    ''' rb.Checked test lets exactly one event write the mode.
    ''' </summary>
    Private Sub FractionsRadioButton_CheckedChanged(sender As Object, e As System.EventArgs) Handles FixedFractionsRadioButton.CheckedChanged, VariableFractionsRadioButton.CheckedChanged, SingleVariableFractionRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            Dim rb As RadioButton = sender
            If rb.Checked Then
                ' The final Else covers SingleVariableFractionRadioButton, the only other button
                ' in the Handles list.
                If sender Is FixedFractionsRadioButton Then
                    DataNode.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed
                ElseIf sender Is VariableFractionsRadioButton Then
                    DataNode.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.VariableFractions
                Else
                    DataNode.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction
                End If

                MyModelEntity.RaiseUserActionCompletionEvents(Me)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' The new type is taken from which button is checked, not from the sender. Minimum falls to
    ''' the Else branch as MoreThanOrEquals. When the user picks Equalities, the cleared button's
    ''' event stops at the rb.Checked test, and the newly checked one sets Equality.
    ''' </summary>
    Private Sub MaximumConstraintsRadioButton_CheckedChanged(sender As Object, e As System.EventArgs) Handles MinimumConstraintsRadioButton.CheckedChanged, EqualitiesConstraintsRadioButton.CheckedChanged, MaximumConstraintsRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            Dim rb As RadioButton = sender
            If rb.Checked Then
                If MaximumConstraintsRadioButton.Checked Then
                    DataNode.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                ElseIf EqualitiesConstraintsRadioButton.Checked Then
                    DataNode.TopChoke.ConstraintType = Constraint.ConstraintTypes.Equality
                Else
                    DataNode.TopChoke.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                End If

                MyModelEntity.RaiseUserActionCompletionEvents(Me)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' A cell whose Value is Nothing leaves the node untouched, but the completion event is still
    ''' raised. Otherwise UpdateDataNodeFromGridCell receives the node, the grid and the edited
    ''' cell's column and row.
    ''' </summary>
    Private Sub gridConversionFactors_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles gridConversionFactors.CellEndEdit
        Try

            If gridConversionFactors(e.ColumnIndex, e.RowIndex).Value IsNot Nothing Then
                UpdateDataNodeFromGridCell(DataNode, gridConversionFactors, e.ColumnIndex, e.RowIndex)
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The sales-point and key-node flags live on GUINode, while the conversion flag below lives on
    ''' DataNode.
    ''' </summary>
    Private Sub IsSalesPointCheckBox_CheckedChanged(sender As Object, e As System.EventArgs) Handles IsSalesPointCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            GUINode.IsSalesPoint = IsSalesPointCheckBox.Checked
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try
    End Sub

    Private Sub KeyNodeCheckBox_CheckedChanged(sender As Object, e As System.EventArgs) Handles KeyNodeCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            GUINode.KeyNode = KeyNodeCheckBox.Checked
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try
    End Sub

    Private Sub ConversionCheckBox_CheckedChanged(sender As Object, e As System.EventArgs) Handles ConversionCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            ' This switches whether the node uses the transformation factors edited in
            ' gridConversionFactors.
            DataNode.UseTransformationFactors = ConversionCheckBox.Checked
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' The abandonment limits are set on the top choke from the raw text, with no IsNumeric filter
    ''' in front. Whatever the converter does with non-numeric text applies here, and any exception
    ''' it throws is shown through ErrorsFromGUI.
    ''' </summary>
    Private Sub AbandonmentOilRateTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles AbandonmentOilRateTextBox.Validating

        Try
            DataNode.TopChoke.AbandonmentOilRate = ConvertFromGuiStringToFieldUnits(AbandonmentOilRateTextBox.Text, PhysicalQuantityList.ftLiquidRate, 1, 1)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try

    End Sub
    Private Sub AbandonmentGasRateTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles AbandonmentGasRateTextBox.Validating

        Try
            ' As with the other gas rates, 1000 is passed as the third argument.
            DataNode.TopChoke.AbandonmentGasRate = ConvertFromGuiStringToFieldUnits(AbandonmentGasRateTextBox.Text, PhysicalQuantityList.ftGasRate, 1000, 1)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try

    End Sub
    Private Sub AbandonmentGorTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles AbandonmentGorTextBox.Validating

        Try
            ' The GOR limit uses the same ftGOR quantity and factors as the target gas-liquid
            ' ratio constraint.
            DataNode.TopChoke.AbandonmentPGOR = ConvertFromGuiStringToFieldUnits(AbandonmentGorTextBox.Text, PhysicalQuantityList.ftGOR, 1, 1)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
        End Try

    End Sub

End Class
