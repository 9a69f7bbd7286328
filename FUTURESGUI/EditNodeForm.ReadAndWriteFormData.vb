' Fills the node editing form from two views of one network node: DataNode, which holds the
' simulation settings, and GUINode, which holds the diagram-side data such as name, parent links,
' coordinates and sales settings. Stored values are in field units and are turned into display
' strings by ConvertFromFieldToGuiUnitsString. The read override works through the tab pages in
' order. It rebuilds the parent and step-parent lists for any node that is not a head node, and
' loads a pressure table when the chosen calculation type needs one. It ends with
' UpdateFormEnabledControls, so the enabled state of each control matches the options just loaded.
' The write override only asks the data node to regularise its pressure calculation lists.
Option Strict Off
Option Explicit On
Imports FUTURES.Core

Partial Friend Class EditNodeForm
    Inherits EditRunEntityForm

    ''' <summary>
    ''' Loads the node-specific controls on every tab. Several Select Case blocks have no Case Else,
    ''' so an enum value they do not list leaves the radio buttons in those groups unchanged.
    ''' </summary>
    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()

        ' Both objects are cached in locals for the first part of the method.
        Dim tmpDataNode As NodeProperties = DataNode
        Dim tmpGUINode As Node = GUINode
        pf1_name.Text = tmpGUINode.Name
        NetworkNameLabel.Text = tmpGUINode.ParentNetwork.Name
        ' Any status other than Disabled shows the node as active.
        If tmpDataNode.Status = NodeStates.Disabled Then pf1_activecheck.Checked = False Else pf1_activecheck.Checked = True
        KeyNodeCheckBox.Checked = tmpGUINode.KeyNode
        IsSalesPointCheckBox.Checked = tmpGUINode.IsSalesPoint
        ' Only WellHeadRates selects the well-head option; every other allocation method selects
        ' flow-from-well-to-node.
        If tmpGUINode.SalesAllocationMethod = Node.SalesAllocationMethods.WellHeadRates Then SalesAllocationByWellHeadRatesRadioButton.Checked = True Else SalesAllocationByFlowFromWellToNodeRadioButton.Checked = True
        ' A node with no allocation category shows an empty combo box instead of failing on Name.
        If tmpGUINode.CategoryForSalesAllocation IsNot Nothing Then
            AllocationCategoryComboBox.Text = tmpGUINode.CategoryForSalesAllocation.Name
        Else
            AllocationCategoryComboBox.Text = ""
        End If
        ' Sales prices are shown only for sales points; for other nodes the boxes are blanked so
        ' no stored price appears. Prices use inverse-rate quantities, and the UDF price uses the
        ' model's own inverse-rate quantity.
        If tmpGUINode.IsSalesPoint Then
            With tmpDataNode
                salesOilValueTextBox.Text = ConvertFromFieldToGuiUnitsString(.OilValue, PhysicalQuantityList.ftInverseLiquid)
                salesWaterValueTextBox.Text = ConvertFromFieldToGuiUnitsString(.WaterValue, PhysicalQuantityList.ftInverseLiquid)
                salesGasValueTextBox.Text = ConvertFromFieldToGuiUnitsString(.GasValue, PhysicalQuantityList.ftInverseGas)
                salesUDFValueTextBox.Text = ConvertFromFieldToGuiUnitsString(.UdfValue, .ParentModel.UdfInverseRatePhysicalQuantity)
                salesPowerCostTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerCost, PhysicalQuantityList.ftOther)
                salesGHGCostTextBox.Text = ConvertFromFieldToGuiUnitsString(.GhgCost, PhysicalQuantityList.ftOther)
            End With
        Else
            salesOilValueTextBox.Text = ""
            salesWaterValueTextBox.Text = ""
            salesGasValueTextBox.Text = ""
            salesUDFValueTextBox.Text = ""
            salesPowerCostTextBox.Text = ""
            salesGHGCostTextBox.Text = ""
        End If
        ' A head node has no parent to choose, so its parent list gets a single placeholder entry,
        ' which is then selected, and its step-parent list gets only a blank entry.
        If tmpGUINode.IsHeadNode Then
            ParentNodeComboBox.Items.Add("<HEAD NODE>")
            ParentNodeComboBox.Text = "<HEAD NODE>"
            StepParentComboBox.Items.Add("")
            StepParentComboBox.Text = ""
        Else
            ' A node that is not a head node gets real candidate lists, built with the current
            ' state of the other-network check box.
            UpdateParentAndStepParentComboBoxes()
        End If

        ReversibleParentFlowCheckBox.Checked = tmpDataNode.ReversibleParentFlow
        ReversibleStepParentFlowCheckBox.Checked = tmpDataNode.ReversibleStepParentFlow


        'Additional Links Tab Page
        Dim nConnectors As Integer = tmpGUINode.Connectors.Count
        ' The wording follows the count: 0 gives "No additional links", 1 gives "1 additional
        ' link", and 3 gives "3 additional links".
        If nConnectors = 0 Then
            LinksCountLabel.Text = "No additional links"
        ElseIf nConnectors = 1 Then
            LinksCountLabel.Text = "1 additional link"
        Else
            LinksCountLabel.Text = tmpGUINode.Connectors.Count.ToString + " additional links"
        End If
        ' Production networks describe links to injection; any other network type describes links
        ' from production.
        If tmpGUINode.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then LinkDescriptionLabel.Text = "Links to injection:" Else LinkDescriptionLabel.Text = "Links from production:"

        'XY Coords Tab Page
        If Double.IsNaN(tmpGUINode.XCoordinate) Then
            xCoordinateBox.Text = ""
        Else
            ' Option Strict Off lets the Double be assigned to Text through an implicit
            ' conversion.
            xCoordinateBox.Text = tmpGUINode.XCoordinate
        End If
        If Double.IsNaN(tmpGUINode.YCoordinate) Then
            yCoordinateBox.Text = ""
        Else
            yCoordinateBox.Text = tmpGUINode.YCoordinate
        End If
        ' The local is cleared here. Later reads of the diagram node (the flow-pressure flag, the
        ' UDF units and name, and the pictogram properties) go through the GUINode property
        ' instead.
        tmpGUINode = Nothing

        'Fuel Tab Page
        With tmpDataNode
            powerBaseLoadTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedConstant, PhysicalQuantityList.ftOther)

            powerForOilTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.Oil, PhysicalQuantityList.ftInverseLiquid)
            PowerForWaterTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.Water, PhysicalQuantityList.ftInverseLiquid)
            powerForTotalGasTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.TotalGas, PhysicalQuantityList.ftInverseGas)
            powerForLiftGasTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.LiftGas, PhysicalQuantityList.ftInverseGas)
            powerForInjWaterTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.InjectionWater, PhysicalQuantityList.ftInverseLiquid)
            powerForInjGasTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.InjectionGas, PhysicalQuantityList.ftInverseGas)

            GeneratesPowerCheckBox.Checked = .IsPowerGenerator

            'FUEL Tab Page
            fuelGasTextBox.Text = ConvertFromFieldToGuiUnitsString(.FuelGas_Per_kW, PhysicalQuantityList.ftGasRate, 0.001)
            fuelOilTextBox.Text = ConvertFromFieldToGuiUnitsString(.FuelOil_Per_kW, PhysicalQuantityList.ftLiquidRate)
            ' Every gas-rate field in this method passes an extra 0.001 argument to the converter,
            ' while liquid rates pass none.
            BaseFuelGasTextBox.Text = ConvertFromFieldToGuiUnitsString(.FuelGasRateConstant, PhysicalQuantityList.ftGasRate, 0.001)
            BaseFuelOilTextBox.Text = ConvertFromFieldToGuiUnitsString(.FuelOilRateConstant, PhysicalQuantityList.ftLiquidRate)
            BaseFlareTextBox.Text = ConvertFromFieldToGuiUnitsString(.FlareRateConstant, PhysicalQuantityList.ftGasRate, 0.001)
            FlarePerUnitTextBox.Text = ConvertFromFieldToGuiUnitsString(.FlareFraction, PhysicalQuantityList.ftOther)
        End With

        'artificial lift methods tab page
        LiftGasSupplyCheckBox.Checked = tmpDataNode.IsLiftGasSupply
        ' The node shows as a lift-gas compressor only when that flag is set; otherwise the
        ' from-wells option is chosen.
        If tmpDataNode.IsLiftGasCompressor Then LiftGasCompressorRadioButton.Checked = True Else LiftGasFromWellsRadioButton.Checked = True

        'Emissions Tab Page
        GHGSourceCheckBox.Checked = tmpDataNode.IsGhgSource
        ' When the composition flag is set, the composition option is chosen; otherwise the
        ' user-specified values option is chosen. The two factor boxes are filled in either case.
        If tmpDataNode.CalculateGhgFromCompositionFlag Then CalculateGHGFromCompositionRadioButton.Checked = True Else SpecifyGHGValuesRadioButton.Checked = True
        GHGfromGasTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.CO2_Per_Kscf, PhysicalQuantityList.ftInverseGas)
        GHGfromOilTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.CO2_Per_Stb, PhysicalQuantityList.ftInverseLiquid)

        'Uptime tab page
        pf1_uptime.Text = tmpDataNode.UptimeFactor
        ' Three uptime modes, each mapped to its own radio button.
        Select Case tmpDataNode.UptimeOption
            Case NodeProperties.UptimeOptions.UptimeFactorOnly : IndependentUptimeRadioButton.Checked = True
            Case NodeProperties.UptimeOptions.ProductOfUptimeFactorAndParentalUptime : DependentUptimeRadioButton.Checked = True
            Case NodeProperties.UptimeOptions.MaximumChildUptime : MaxChildUptimeRadioButton.Checked = True
        End Select
        ' This option sets how uptime is combined for a node that has both a parent and a
        ' step-parent.
        Select Case tmpDataNode.TwoParentUptimeOption
            Case NodeProperties.TwoParentUptimeOptions.FromSplit : UptimeFromSplitRadioButton.Checked = True
            Case NodeProperties.TwoParentUptimeOptions.MinimumOfParentAndStepParent : UptimeMinimumRadioButton.Checked = True
            Case NodeProperties.TwoParentUptimeOptions.MaximumOfParentAndStepParent : UptimeMaximumRadioButton.Checked = True
        End Select
        ' The current well count is read-only and goes to a label; only the maximum can be edited.
        CurrentWellCountLabel.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.TotalWellCount, PhysicalQuantityList.ftOther)
        MaxWellCountTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.MaxWellCount, PhysicalQuantityList.ftOther)

        ' With no top pipeline the name box is blank; otherwise it shows the database long name.
        If tmpDataNode.TopPipeline Is Nothing Then tubingNameTextBox.Text = "" Else tubingNameTextBox.Text = tmpDataNode.TopPipeline.DatabaseLongName
        AllowVfpExtrapolationCheckBox.Checked = tmpDataNode.IsAllowedToExtrapolatePipelineTable
        ControllablePressureDropCheckBox.Checked = tmpDataNode.TopChoke.ControllablePressureDrop
        PressureResidualTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.MaxPressureResidual, PhysicalQuantityList.ftPressure)
        CalculatePressuresCheckBox.Checked = DataNode.IsCalculatingPressures

        ' This must run after the CalculatePressuresCheckBox line above. The None case clears the
        ' box that was just set. The two table-based options also load their tables into the form.
        Select Case tmpDataNode.PressureCalcType
            Case NodeProperties.PressureCalcTypes.VfpTable : PCalcVFPTableOption.Checked = True
            Case NodeProperties.PressureCalcTypes.Linear : PCalcLinearOption.Checked = True
            Case NodeProperties.PressureCalcTypes.HeadVsLiquidRateTable : PCalcHeadTableOption.Checked = True : ReadLiquidHeadTableFromEntity()
            Case NodeProperties.PressureCalcTypes.CompressionRatioVsGasRateTable : PCalcRatioTableOption.Checked = True : ReadGasCompressionRatioTableFromEntity()
            Case NodeProperties.PressureCalcTypes.None : CalculatePressuresCheckBox.Checked = False
        End Select
        FprDataCheckBox.Checked = GUINode.ReportFlowPressureRelationFlag

        ManifoldPressureTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.ManifoldPressureLimit, PhysicalQuantityList.ftPressure)
        ' Each constraint type selects the matching minimum, equality or maximum button for the
        ' manifold pressure limit.
        Select Case tmpDataNode.ManifoldPressureConstraintType
            Case Constraint.ConstraintTypes.MoreThanOrEquals : ManifoldPressureIsMinRadioButton.Checked = True
            Case Constraint.ConstraintTypes.Equality : ManifoldPressureIsEqualityRadioButton.Checked = True
            Case Constraint.ConstraintTypes.LessThanOrEquals : ManifoldPressureIsMaxRadioButton.Checked = True
        End Select

        PipeEndPressureTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.ThpLimit, PhysicalQuantityList.ftPressure) ' pressure under the top pipeline - i.e. Thp
        Select Case tmpDataNode.ThpLimitType
            Case Constraint.ConstraintTypes.MoreThanOrEquals : PipeEndPressureIsMinRadioButton.Checked = True
            Case Constraint.ConstraintTypes.Equality : PipeEndPressureIsEqualityRadioButton.Checked = True
            Case Constraint.ConstraintTypes.LessThanOrEquals : PipeEndPressureIsMaxRadioButton.Checked = True
        End Select

        ' These fixed coefficients relate BHP to THP and to the oil, water and gas rates, each
        ' shown in its matching per-rate pressure unit.
        With tmpDataNode
            BHPconstantTextBox.Text = ConvertFromFieldToGuiUnitsString(.BhpConstant_Fixed, PhysicalQuantityList.ftPressure)
            dBHP_dTHPTextBox.Text = ConvertFromFieldToGuiUnitsString(.dBhp_dThp_Fixed, PhysicalQuantityList.ftOther)
            dBHP_dOilRateTextBox.Text = ConvertFromFieldToGuiUnitsString(.dBhp_dOil_Fixed, PhysicalQuantityList.ftPressurePerLiquidRate)
            dBHP_dWaterRateTextBox.Text = ConvertFromFieldToGuiUnitsString(.dBhp_dWater_Fixed, PhysicalQuantityList.ftPressurePerLiquidRate)
            dBHP_dGasRateTextBox.Text = ConvertFromFieldToGuiUnitsString(.dBhp_dGas_Fixed, PhysicalQuantityList.ftPressurePerGasRate)
        End With

        'top choke
        ConstraintScalingCheckBox.Checked = tmpDataNode.TopChoke.IsProportionalToPressure
        ' These settings are read from the top choke, not from the node itself.
        ReferencePressureTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.TopChoke.ReferencePressure, PhysicalQuantityList.ftPressure)
        FractionAtZeroPressureTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.TopChoke.FractionAtZeroPressure, PhysicalQuantityList.ftOther)
        With tmpDataNode
            _pf1_maxrates_1.Text = ConvertFromFieldToGuiUnitsString(.OilConstraint, PhysicalQuantityList.ftLiquidRate)
            _pf1_maxrates_2.Text = ConvertFromFieldToGuiUnitsString(.WaterConstraint, PhysicalQuantityList.ftLiquidRate)
            _pf1_maxrates_3.Text = ConvertFromFieldToGuiUnitsString(.LiquidConstraint, PhysicalQuantityList.ftLiquidRate)
            _pf1_maxrates_4.Text = ConvertFromFieldToGuiUnitsString(.TotalGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            _pf1_maxrates_5.Text = ConvertFromFieldToGuiUnitsString(.LiftGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            LiftGasUsedTextBox.Text = ConvertFromFieldToGuiUnitsString(.LiftGasUsedConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            GasLiftTargetTGLRbox.Text = ConvertFromFieldToGuiUnitsString(.TGLRConstraint, PhysicalQuantityList.ftGOR)
            _pf1_maxrates_6.Text = ConvertFromFieldToGuiUnitsString(.ProdGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            ' The UDF constraint uses the model's UDF rate quantity and its field-to-metric
            ' multiplier, not a fixed physical quantity.
            UdfConstraintTextBox.Text = ConvertFromFieldToGuiUnitsString(.UdfConstraint, GUINode.ParentModel.UdfRatePhysicalQuantity, GUINode.ParentModel.UdfRateFieldToMetricConversionMultiplier)
            ' The constraint basis is either calendar day or operating day, decided only by this
            ' flag.
            If tmpDataNode.IsCalendarDayConstraint Then
                CalendarDayConstraintsRadioButton.Checked = True
            Else
                OperatingDayConstraintsRadioButton.Checked = True
            End If
            ' Unlike the pressure-limit groups, this one has a Case Else, so any type other than
            ' equality or less-than-or-equals shows as a minimum constraint.
            Select Case .TopChoke.ConstraintType
                Case Constraint.ConstraintTypes.Equality : EqualitiesConstraintsRadioButton.Checked = True
                Case Constraint.ConstraintTypes.LessThanOrEquals : MaximumConstraintsRadioButton.Checked = True
                Case Else : MinimumConstraintsRadioButton.Checked = True
            End Select

            WaterCutConstraintTextBox.Text = ConvertFromFieldToGuiUnitsString(.WaterCutConstraint, PhysicalQuantityList.ftOther)
            TgorConstraintTextBox.Text = ConvertFromFieldToGuiUnitsString(.TGORConstraint, PhysicalQuantityList.ftGOR)
            PgorConstraintTextBox.Text = ConvertFromFieldToGuiUnitsString(.PGORConstraint, PhysicalQuantityList.ftGOR)
            injWaterConstraintTextBox.Text = ConvertFromFieldToGuiUnitsString(.InjectionWaterConstraint, PhysicalQuantityList.ftLiquidRate)
            injGasConstraintTextBox.Text = ConvertFromFieldToGuiUnitsString(.InjectionGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            powerConstraintTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerSuppliedConstraint, PhysicalQuantityList.ftOther)
            GHGConstraintTextBox.Text = ConvertFromFieldToGuiUnitsString(.GhgConstraint, PhysicalQuantityList.ftOther)
            CO2FractionTextBox.Text = ConvertFromFieldToGuiUnitsString(.CO2FractionConstraint, PhysicalQuantityList.ftOther)
            H2SFractionTextBox.Text = ConvertFromFieldToGuiUnitsString(.H2SFractionConstraint, PhysicalQuantityList.ftOther)
        End With

        'flows to step parent tab page (fixed or variable fractions)
        With tmpDataNode.TopChoke
            ' For the non-fixed options, the boxes show priority values read from the data node in
            ' inverse-rate units. The UDF box stays empty, and the labels are renamed to "Value".
            If (.FractionToStepParent <> Choke.FractionToStepParentOptions.Fixed) Then
                ' VariableFractions picks its own button; any other non-fixed option is shown as a
                ' single variable fraction.
                If (.FractionToStepParent = Choke.FractionToStepParentOptions.VariableFractions) Then VariableFractionsRadioButton.Checked = True Else SingleVariableFractionRadioButton.Checked = True

                OilCarryThroughTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.ValueOfOilToStepParent, PhysicalQuantityList.ftInverseLiquid)
                WaterCarryThroughTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.ValueOfWaterToStepParent, PhysicalQuantityList.ftInverseLiquid)
                GasCarryThroughTextBox.Text = ConvertFromFieldToGuiUnitsString(tmpDataNode.ValueOfGasToStepParent, PhysicalQuantityList.ftInverseGas)
                UdfCarryThroughTextBox.Text = "" ' not used here
                OilFractionLabel.Text = "Oil Value"
                GasFractionLabel.Text = "Gas Value"
                WaterFractionLabel.Text = "Water Value"
                ' vbCr splits the note over two lines of the label.
                FractionNotesLabel.Text = "(Values > 0 give priority to Step-Parent " + vbCr + "Values < 0 give priority to Parent; Value = 0 is neutral)"
            Else
                FixedFractionsRadioButton.Checked = True
                ' A fixed fraction is shown as one minus the choke's carry-through factor. For
                ' example, a factor of 0.25 displays as 0.75.
                OilCarryThroughTextBox.Text = ConvertFromFieldToGuiUnitsString(1 - .OilCarryThroughFactor, PhysicalQuantityList.ftOther)
                WaterCarryThroughTextBox.Text = ConvertFromFieldToGuiUnitsString(1 - .WaterCarryThroughFactor, PhysicalQuantityList.ftOther)
                GasCarryThroughTextBox.Text = ConvertFromFieldToGuiUnitsString(1 - .GasCarryThroughFactor, PhysicalQuantityList.ftOther)
                UdfCarryThroughTextBox.Text = ConvertFromFieldToGuiUnitsString(1 - .UdfCarryThroughFactor, PhysicalQuantityList.ftOther)
                OilFractionLabel.Text = "Oil Fraction"
                GasFractionLabel.Text = "Gas Fraction"
                WaterFractionLabel.Text = "Water Fraction"
                ' The UDF label is renamed only in the fixed branch, using the model's UDF name.
                UdfFractionLabel.Text = GUINode.ParentModel.UdfName + " Fraction"
                FractionNotesLabel.Text = "(Specify values between zero and one. " + vbCr + "e.g.Set 'Total Gas Fraction' = 1 if the gas is separated and sent to Step-Parent)"
            End If

            'choke abandonement tab page
            AbandonmentOilRateTextBox.Text = ConvertFromFieldToGuiUnitsString(.AbandonmentOilRate, PhysicalQuantityList.ftLiquidRate)
            AbandonmentGasRateTextBox.Text = ConvertFromFieldToGuiUnitsString(.AbandonmentGasRate, PhysicalQuantityList.ftGasRate, 0.001)
            AbandonmentWaterCutTextBox.Text = ConvertFromFieldToGuiUnitsString(.AbandonmentWaterCut, PhysicalQuantityList.ftOther)
            AbandonmentGorTextBox.Text = ConvertFromFieldToGuiUnitsString(.AbandonmentPGOR, PhysicalQuantityList.ftGOR)
        End With

        ConversionCheckBox.Checked = tmpDataNode.UseTransformationFactors
        ReadTransformationFactorsFromDataNode()
        ' The format gives five decimal places with at least one integer digit. For example, a
        ' ratio of 1.2 shows as "1.20000".
        lblMassBalanceField.Text = DataNode.GasTransformation_MassOutDividedByMassIn.ToString("###0.00000")
        ' The diagram editor is given the node's pictogram properties. The enabled-state update
        ' then runs last, after every option control has been set.
        DiagramPropertiesEditor.PictogramPropsDisplayed = GUINode.PictogramProps

        'Ensure enabled status of controls is correct as required for current options

        UpdateFormEnabledControls()
    End Sub

    ''' <summary>
    ''' Rebuilds both candidate lists from scratch and restores the current selections. Both lists
    ''' skip base-type nodes. The node itself and all of its lower nodes are also skipped, so
    ''' neither list offers a choice that would place the node beneath itself.
    ''' </summary>
    Private Sub UpdateParentAndStepParentComboBoxes()
        ParentNodeComboBox.Items.Clear()
        StepParentComboBox.Items.Clear()
        ' The leading blank entry lets the user choose no step-parent.
        StepParentComboBox.Items.Add("")

        Dim tmpGuiNetwork As Network = GUINode.ParentNetwork

        For Each tmpNode As Node In tmpGuiNetwork.Nodes
            If Not tmpNode.NodeTypeIsBase Then
                If tmpNode Is GUINode Or GUINode.AllLowerNodes.Contains(tmpNode) Then Continue For
                ParentNodeComboBox.Items.Add(tmpNode.Name)
                StepParentComboBox.Items.Add(tmpNode.Name)
            End If
        Next

        ' When the box is checked, nodes from other networks of the same type are added to the
        ' parent list only. They are not filtered against the node's lower nodes.
        If otherNetworkCheck.Checked Then
            For Each otherGuiNetwork As Network In GUINode.ParentModel.Networks
                If otherGuiNetwork Is tmpGuiNetwork Or otherGuiNetwork.NetworkType <> tmpGuiNetwork.NetworkType Then Continue For
                For Each otherGuiNode As Node In otherGuiNetwork.Nodes
                    If Not otherGuiNode.NodeTypeIsBase Then ParentNodeComboBox.Items.Add(otherGuiNode.Name)
                Next
            Next
        End If

        ' This assumes the node has a parent. The read method never calls this for a head node.
        ParentNodeComboBox.Text = GUINode.ParentNode.Name
        ' With no step-parent, the blank entry added at the start is selected.
        If GUINode.StepParentNode IsNot Nothing Then StepParentComboBox.Text = GUINode.StepParentNode.Name Else StepParentComboBox.Text = ""
        ' Widens each drop-down so the longest node name fits.
        Extensions.ResizeDropDownWidthToFitItems(ParentNodeComboBox)
        Extensions.ResizeDropDownWidthToFitItems(StepParentComboBox)
    End Sub

    ''' <summary>
    ''' On write, the only step here is asking the data node to regularise its pressure calculation
    ''' lists.
    ''' </summary>
    Friend Overrides Sub WriteFormDataToEntity()
        DataNode.RegularisePressureCalcLists()
    End Sub

End Class
