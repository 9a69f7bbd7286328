' Edits one network node: DataNode is the scenario-side NodeProperties and GUINode is the
' model-side Node, both cast from the base form's entities. SetModelEntity_EntitySpecificPortion
' prepares the form by setting unit labels, filling the allocation category list, building the
' conversion grid headers and clearing the liquid head and gas compression grids. The 4x4
' conversion grid has source phases (gas, oil, water, UDF) as rows and target phases as columns.
' ReadTransformationFactorsFromDataNode fills its cells from field units, and
' UpdateDataNodeFromGridCell converts one edited cell back. SetupGridConversion clears and
' recreates the rows, so it must run before the factors are read into the grid.
Imports FUTURES.Core

Partial Friend Class EditNodeForm
    Inherits EditRunEntityForm

    ''' <summary>
    ''' Starts True and is set False in the constructor, straight after the OS font has been
    ''' applied.
    ''' </summary>
    Private m_Initialising As Boolean = True

#Region "Grid Conversion Event Handlers"

    ''' <summary>
    ''' Writes one edited conversion cell back into xDataNode, with ColIdx as the target phase and
    ''' RowIdx as the source phase, in the order set by SetupGridConversion. Diagonal cells are
    ''' plain ratios read with CDbl, which throws InvalidCastException on non-numeric text.
    ''' Off-diagonal cells are parsed from display units to field units. Any multiplier passed here
    ''' is the reciprocal of the one ReadTransformationFactorsFromDataNode uses for the same cell. A
    ''' column or row index above 3 matches no case and changes nothing.
    ''' </summary>
    Private Sub UpdateDataNodeFromGridCell(ByRef xDataNode As NodeProperties, ByVal DataGrid As EvvezoDataGridView, ByVal ColIdx As Integer, ByVal RowIdx As Integer)
        Select Case ColIdx
            Case 0
                Select Case RowIdx
                    Case 0
                        ' Gas to gas is dimensionless, so no unit conversion applies.
                        xDataNode.GasToGasTransFactor = CDbl(DataGrid(ColIdx, RowIdx).Value)
                    Case 1
                        xDataNode.OilToGasTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), PhysicalQuantityList.ftGOR)
                    Case 2
                        xDataNode.WaterToGasTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), PhysicalQuantityList.ftGOR)
                    Case 3
                        ' The physical quantity comes from the parent model, so this cell's units
                        ' follow the model's UDF definition.
                        xDataNode.UdfToGasTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), GUINode.ParentModel.UdfTransformationToGasPhysicalQuantity)
                End Select
            Case 1
                Select Case RowIdx
                    Case 0
                        ' Uses 0.001 because the grid shows this factor multiplied by 1000. For
                        ' example, a field value of 0.002 is displayed using 1000 and read back
                        ' using 0.001.
                        xDataNode.GasToOilTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), PhysicalQuantityList.ftCGR, 0.001)
                    Case 1
                        xDataNode.OilToOilTransFactor = CDbl(DataGrid(ColIdx, RowIdx).Value)
                    Case 2
                        xDataNode.WaterToOilTransFactor = CDbl(DataGrid(ColIdx, RowIdx).Value)
                    Case 3
                        ' Divides 1 by the model's field-to-metric multiplier, the inverse of the
                        ' multiplier used when the cell was filled.
                        xDataNode.UdfToOilTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), GUINode.ParentModel.UdfTransformationToLiquidPhysicalQuantity, 1 / GUINode.ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
                End Select
            Case 2
                Select Case RowIdx
                    Case 0
                        xDataNode.GasToWaterTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), PhysicalQuantityList.ftCGR, 0.001)
                    Case 1
                        xDataNode.OilToWaterTransFactor = CDbl(DataGrid(ColIdx, RowIdx).Value)
                    Case 2
                        xDataNode.WaterToWaterTransFactor = CDbl(DataGrid(ColIdx, RowIdx).Value)
                    Case 3
                        xDataNode.UdfToWaterTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), GUINode.ParentModel.UdfTransformationToLiquidPhysicalQuantity, 1 / GUINode.ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
                End Select
            Case 3
                Select Case RowIdx
                    Case 0
                        ' Gas to UDF uses the gas weight quantity and an inverted multiplier. Oil
                        ' and water to UDF below use the liquid weight quantity with no
                        ' multiplier.
                        xDataNode.GasToUdfTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), GUINode.ParentModel.UdfGasWeightPhysicalQuantity, 1 / GUINode.ParentModel.UdfGasWeightFieldToMetricConversionMultiplier)
                    Case 1
                        xDataNode.OilToUdfTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), GUINode.ParentModel.UdfLiquidWeightPhysicalQuantity)
                    Case 2
                        xDataNode.WaterToUdfTransFactor = Me.ConvertFromGuiStringToFieldUnits(CStr(DataGrid(ColIdx, RowIdx).Value), GUINode.ParentModel.UdfLiquidWeightPhysicalQuantity)
                    Case 3
                        xDataNode.UdfToUdfTransFactor = CDbl(DataGrid(ColIdx, RowIdx).Value)
                End Select
        End Select
    End Sub

#End Region

#Region "Grid Conversion Data handlers"

    ''' <summary>
    ''' Fills every cell of the conversion grid from DataNode. Item takes (column, row), so Item(1,
    ''' 0) is the gas-to-oil cell. Diagonal cells hold raw Double values, while other cells hold
    ''' converted display strings. The four rows must already exist, because SetupGridConversion
    ''' creates them and Item throws for a missing row.
    ''' </summary>
    Private Sub ReadTransformationFactorsFromDataNode()
        With Me.gridConversionFactors
            .Item(0, 0).Value = DataNode.GasToGasTransFactor
            ' Shown multiplied by 1000, matched by 0.001 in UpdateDataNodeFromGridCell.
            .Item(1, 0).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.GasToOilTransFactor, PhysicalQuantityList.ftCGR, 1000)
            .Item(2, 0).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.GasToWaterTransFactor, PhysicalQuantityList.ftCGR, 1000)
            ' The multiplier comes from the model's UDF gas weight definition and is inverted when
            ' the cell is read back.
            .Item(3, 0).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.GasToUdfTransFactor, GUINode.ParentModel.UdfGasWeightPhysicalQuantity, GUINode.ParentModel.UdfGasWeightFieldToMetricConversionMultiplier)
            .Item(0, 1).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.OilToGasTransFactor, PhysicalQuantityList.ftGOR)
            .Item(1, 1).Value = DataNode.OilToOilTransFactor
            .Item(2, 1).Value = DataNode.OilToWaterTransFactor
            .Item(3, 1).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.OilToUdfTransFactor, GUINode.ParentModel.UdfLiquidWeightPhysicalQuantity)
            .Item(0, 2).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.WaterToGasTransFactor, PhysicalQuantityList.ftGOR)
            .Item(1, 2).Value = DataNode.WaterToOilTransFactor
            .Item(2, 2).Value = DataNode.WaterToWaterTransFactor
            .Item(3, 2).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.WaterToUdfTransFactor, GUINode.ParentModel.UdfLiquidWeightPhysicalQuantity)
            .Item(0, 3).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.UdfToGasTransFactor, GUINode.ParentModel.UdfTransformationToGasPhysicalQuantity)
            .Item(1, 3).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.UdfToOilTransFactor, GUINode.ParentModel.UdfTransformationToLiquidPhysicalQuantity, GUINode.ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
            .Item(2, 3).Value = Me.ConvertFromFieldToGuiUnitsString(DataNode.UdfToWaterTransFactor, GUINode.ParentModel.UdfTransformationToLiquidPhysicalQuantity, GUINode.ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
            .Item(3, 3).Value = DataNode.UdfToUdfTransFactor
        End With
    End Sub

    ''' <summary>
    ''' Sets column and row headers with the current unit strings, including the model's UDF name
    ''' and rate units. Clearing and re-adding rows discards any cell values already in the grid.
    ''' </summary>
    Private Sub SetupGridConversion()
        With Me.gridConversionFactors
            .Columns(0).HeaderCell.Value = "To gas" & System.Environment.NewLine & "(" & Me.UnitsLabel.GasRate_k & ")"
            .Columns(1).HeaderCell.Value = "To oil" & System.Environment.NewLine & "(" & Me.UnitsLabel.LiqRate & ")"
            .Columns(2).HeaderCell.Value = "To water" & System.Environment.NewLine & "(" & Me.UnitsLabel.LiqRate & ")"
            .Columns(3).HeaderCell.Value = "To " & GUINode.ParentModel.UdfName & System.Environment.NewLine & "(" & GUINode.ParentModel.UdfRateUnitsString & ")"
            .Rows.Clear()
            ' Exactly four rows, matching the four RowIdx cases handled in
            ' UpdateDataNodeFromGridCell.
            .Rows.Add(4)
            .Rows(0).HeaderCell.Value = "From gas" & System.Environment.NewLine & "(1 " & Me.UnitsLabel.GasRate_k & ")"
            .Rows(1).HeaderCell.Value = "From oil" & System.Environment.NewLine & "(1 " & Me.UnitsLabel.LiqRate & ")"
            .Rows(2).HeaderCell.Value = "From water" & System.Environment.NewLine & "(1 " & Me.UnitsLabel.LiqRate & ")"
            .Rows(3).HeaderCell.Value = "From " & GUINode.ParentModel.UdfName & System.Environment.NewLine & "(1 " & GUINode.ParentModel.UdfRateUnitsString & ")"
        End With
    End Sub

#End Region

#Region "Data Object Properties"

    ''' <summary>
    ''' CType throws InvalidCastException if the scenario entity is some other type. If it is
    ''' Nothing, Nothing is returned.
    ''' </summary>
    Public ReadOnly Property DataNode As NodeProperties
        Get
            Return CType(MyScenarioEntity, NodeProperties)
        End Get
    End Property

    ''' <summary>
    ''' Casts the base form's model entity in the same way as DataNode.
    ''' </summary>
    Public ReadOnly Property GUINode As Node
        Get
            Return CType(MyModelEntity, Node)
        End Get
    End Property

#End Region

#Region "New Constructor"

    ''' <summary>
    ''' This class needs to be filled with data. It is not safe to assume that
    ''' data will be provided by the main form, it should also be possible to
    ''' provide data entry without using the main form at all.
    ''' </summary>
    Public Sub New()
        'Call the Windows Forms Designer to create the form.
        Me.InitializeComponent()

        ' The next and previous entity buttons are passed to the font helper along with the form.
        FormTools.ApplyOSFontFiltered(Me, NextEntityButton, PreviousEntityButton)

        m_Initialising = False
        ' Hands this form's remarks box to the base form field, which the base class holds for
        ' derived forms.
        m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject = Me.RemarksTextBox

        ' The CO2 and H2S label texts are replaced only when the OS font is not Segoe UI.
        ' Otherwise the designer text stays.
        If (Not FormTools.OSFont.Name.Equals("Segoe UI")) Then
            Me.CO2Label.Text = "Maximum CO2 Fraction"
            Me.H2SLabel.Text = "Maximum H2S Fraction"
        End If

        ' Node names are checked by the shared entity name validator when the name box loses
        ' focus.
        AddHandler Me.pf1_name.Validating, AddressOf EntityName_Validating

        ' Registers help topics for the form and for each tab with the main form.
        frmMainV2.Instance.SetHelpTopicID(Me, 1038)
        frmMainV2.Instance.SetHelpTopicID(Me.SettingsTab, 1049)
        frmMainV2.Instance.SetHelpTopicID(Me.ConstraintsTabPage, 1050)
        frmMainV2.Instance.SetHelpTopicID(Me.SplitTabPage, 1067)
        frmMainV2.Instance.SetHelpTopicID(Me.ConversionTabPage, 1053)
        frmMainV2.Instance.SetHelpTopicID(Me.RemarksTab, 1054)

        ' Turns on the grids' own context menus for the liquid head and gas compression tables.
        Me.LiquidHeadDGV.IsBuiltInContextMenuEnabled = True
        Me.GasCompressionDGV.IsBuiltInContextMenuEnabled = True

    End Sub

    ''' <summary>
    ''' Lists category names from every categorisation whose AppliesToType is not Node. The
    ''' SortedSet removes duplicate names across categorisations and keeps them in sorted order.
    ''' </summary>
    Private Sub SetUpAllocationCategoryComboBox()
        ' Collect all unique category names of categorisations that do not apply to nodes
        Dim tempSet As New SortedSet(Of String)

        For Each Cat As Categorisation In Me.ParentModel.Categorisations()
            ' IsNot compares Type references, so only categorisations declared for exactly Node
            ' are skipped.
            If (Cat.AppliesToType IsNot GetType(Node)) Then
                For Each aCategory As Category In Cat.Categories
                    tempSet.Add(aCategory.Name)
                Next
            End If
        Next

        ' Update the combo box contents
        With Me.AllocationCategoryComboBox.Items
            .Clear()
            ' The blank first item lets the user pick no allocation category.
            .Add("")
            .AddRange(tempSet.ToArray)
        End With
        ' Widens the drop-down list so the longest category name fits.
        ResizeDropDownWidthToFitItems(Me.AllocationCategoryComboBox)
    End Sub


#End Region

#Region "GUI Population"

    ''' <summary>
    ''' Runs the node-specific setup in a fixed order. Labels and grid headers use the current unit
    ''' strings and the parent model's UDF settings, so they are rebuilt each time an entity is set.
    ''' </summary>
    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
        UpdateFormLabels()
        SetUpAllocationCategoryComboBox()
        Me.ParentNodeComboBox.BackColor = Me.commonPropertiesColor
        SetupGridConversion()
        ' temporary fix to empty wells data grid in one step (redesign of local form error handling pending)
        Me.LiquidHeadDGV.Rows.Clear()
        ' Both table grids are emptied before the entity's rows are loaded.
        Me.GasCompressionDGV.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Copies unit strings from UnitsLabel into the unit captions beside each input. UDF captions
    ''' use the parent model's UDF name and unit strings instead of UnitsLabel.
    ''' </summary>
    Private Sub UpdateFormLabels()

        With Me.UnitsLabel
            pf1_units1.Text = .LiqRate
            pf1_units2.Text = .LiqRate
            pf1_units3.Text = .LiqRate
            pf1_units4.Text = .GasRate_k
            pf1_units5.Text = .GasRate_k
            LiftGasUsedTextBox.Text = .GasRate_k
            GasLiftTargetTGLRUnitsLabel.Text = .GasToLiqRatio
            pf1_units6.Text = .GasRate_k
            ' The UDF name is user-defined in the model, so these captions are built at run time.
            UdfLabel.Text = Me.GUINode.ParentModel.UdfName & " Rate"
            UdfUnitsLabel.Text = Me.GUINode.ParentModel.UdfRateUnitsString()
            UdfFractionLabel.Text = Me.GUINode.ParentModel.UdfName & " Fraction"
            TgorConstraintUnitsLabel.Text = .GasToLiqRatio
            PgorConstraintUnitsLabel.Text = .GasToLiqRatio
            injGasUnitLabel.Text = .GasRate_k
            injWaterUnitLabel.Text = .LiqRate
            PowerConstraintUnitsLabel.Text = .PowerRate
            GHGConstraintUnitsLabel.Text = .GhgRate
            ' The suffix states that the base load applies only during operating time.
            powerBaseLoadUnitsLabel.Text = .PowerRate & " (during operating time)"
            powerForOilUnitsLabel.Text = .PowerPerLiquidRate
            powerForWaterUnitsLabel.Text = .PowerPerLiquidRate
            powerForTotalGasUnitsLabel.Text = .PowerPerGasRate
            powerForLiftGasUnitsLabel.Text = .PowerPerGasRate
            powerForInjWaterUnitsLabel.Text = .PowerPerLiquidRate
            powerForInjGasUnitsLabel.Text = .PowerPerGasRate
            AbandonmentOilRateUnitsLabel.Text = .LiqRate
            AbandonmentGasRateUnitsLabel.Text = .GasRate_k
            AbandonmentGorUnitsLabel.Text = .GasToLiqRatio
            PressureResidualUnitsLabel.Text = .Pressure
            ManifoldPressureUnitsLabel.Text = .PressureAbs
            PipeEndPressureUnitsLabel.Text = .PressureAbs
            ReferencePressureLabel.Text = .PressureAbs
            BHPconstantLabel.Text = .PressureAbs
            dBHP_dTHPLabel.Text = .PressureToPressureRatio
            dBHP_dOilRateLabel.Text = .PressurePerLiquidRate
            dBHP_dWaterRateLabel.Text = .PressurePerLiquidRate
            dBHP_dGasRateLabel.Text = .PressurePerGasRate
            fuelGasUnitsLabel.Text = .GasRatePerPower
            fuelOilUnitsLabel.Text = .LiquidRatePerPower
            BaseFuelGasLabel.Text = .GasRate_k
            BaseFuelOilLabel.Text = .LiqRate
            BaseFlareLabel.Text = .GasRate_k
            GHGfromGasUnitLabel.text = .GhgPerGasVol
            GHGfromOilUnitLabel.text = .GhgPerLiquidVol
            salesOilValueUnitLabel.Text = .perLiqVol
            salesWaterValueUnitLabel.Text = .perLiqVol
            salesGasValueUnitLabel.Text = .perGasVol
            salesUDFValueUnitLabel.Text = Me.GUINode.ParentModel.UdfPerVolUnitsString()
            salesPowerCostUnitsLabel.Text = .perPowerProduced
            salesGhgCostUnitsLabel.Text = .perGHG

            'Dataviewer column names
            LiqRateColumn.HeaderText = "Liquid Rate (" + .LiqRate + ")"
            ' Grid column headers embed units the same way as the labels above.
            PressureHeadColumn.HeaderText = "Pressure Head (" + .Pressure + ")"
            GasRateColumn.HeaderText = "Gas Rate (" + .GasRate_k + ")"
            ' The compression ratio is shown as absolute pressure over absolute pressure.
            CompressionRatioColumn.HeaderText = "Compression Ratio (" + .PressureAbs + "/" + .PressureAbs + ")"

        End With
    End Sub
#End Region

End Class
