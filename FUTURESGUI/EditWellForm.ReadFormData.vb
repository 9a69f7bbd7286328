' Fills the well edit dialog from a stored well. It reads the Well object (GUIWellSegment) and its
' WellProperties (DataWellSegment) and converts each field-unit number to display text. For each
' stored option it checks the matching radio button and shows, hides or enables the panels tied to
' it. Option-specific layout comes first, then the values, then FillBoxesEtcFromFormDeclineModel,
' SetControlEnabling and SetUserSpecifiedOrAutoLabels, which see the states set above them. An
' unknown profile type, increment recipient or table join option throws ApplicationException and
' leaves the form partly filled. Loading can also write to the model, through
' ReadCumsAtPredStartFromHistIfNecessary and the cut-model cutoff.
Imports FUTURES.Core
Imports FUTURES.Core.ConversionUtilities
Imports FUTURES.Core.Extensions

Partial Friend Class EditWellForm
    Inherits EditRunEntityForm

#Region "Main methods to write form to model and read form data from model"


#Region "Checking form inputs, reading form data from entity object in model, * writing form data to entity object"

    ''' <summary>
    ''' Entity-specific part of the form read. Every value comes from GUIWellSegment,
    ''' DataWellSegment or their parent model and reservoir, and almost every numeric box goes
    ''' through ConvertFromFieldToGuiUnitsString or ConvertFromFieldToGuiUnitsDbl. Nothing is
    ''' validated or saved here; the method only sets control text, check states, visibility and
    ''' enabling.
    ''' </summary>
    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()
        'Overrides method defined in base class, EditRunEntityForm.

        UpdateLabelsForNetworkType()
        ' Display preferences are loaded from settings before any value is written into the
        ' controls.
        SetDeclineStartDisplayPreferencesFromMySettings()

        ' A model-wide flag, not a per-well one, decides whether the decline-rate or the
        ' ultimate-recovery entry mode is preselected.
        If GUIWellSegment.ParentModel.UserInputsDeclineRateNotUR Then
            EnterDeclineRateRadioButton.Checked = True
        Else
            EnterUrRadioButton.Checked = True
        End If

        ' The other-network check box is shown only when the model has at least two networks; with
        ' one network it stays hidden.
        If GUIWellSegment.ParentModel.Networks.Count > 1 Then otherNetworkCheck.Visible = True Else otherNetworkCheck.Visible = False

        'initialise form contents with starting values
        Dim myWell As Well = GUIWellSegment

        ' The well, reservoir and parent-node names are shown as read-only text taken from the
        ' object graph.
        wf1_name.Text = myWell.Name
        wf1_res.Text = myWell.ParentReservoir.Name
        wf1_par.Text = myWell.ParentNode.Name
        ' When there is no project, the empty string is selected so the combo shows blank instead
        ' of keeping a previous selection.
        If myWell.Project Is Nothing Then ProjectsComboBox.SelectedItem = "" _
           Else ProjectsComboBox.SelectedItem = myWell.Project.Name
        If myWell.ProjectGroupOverriding Is Nothing Then ProjectGroupOverridingComboBox.SelectedItem = "" _
        Else ProjectGroupOverridingComboBox.SelectedItem = myWell.ProjectGroupOverriding.Name

        ' From here the With block reads DataWellSegment, the per-well properties object, through
        ' a typed local.
        Dim myWellProperties As WellProperties = DataWellSegment
        With myWellProperties
            ' The inflow equation decides which input set is active. Linear enables the PI box and
            ' disables the GPP factor group; gas pseudo-pressure does the reverse and fills the A
            ' and F factors. Any other value leaves these controls as they were.
            Select Case .InflowEquation
                Case WellProperties.InflowEquationTypes.Linear
                    LinearInflowRadioButton.Checked = True
                    GppFactorsGroupBox.Enabled = False
                    wf1_pi.Enabled = True
                    PI_label.Enabled = True
                    PIunitsLabel.Enabled = True
                    ' A PI of 1.0E+20 or more counts as unset, so the box is left blank.
                    If .InitialLiquidPI < 1.0E+20 Then
                        ' Gas-only production models and wells in gas-injection networks show PI
                        ' in gas units with an extra 0.001 factor. All other wells use liquid PI
                        ' units. The same test picks the unit label near the end of the method.
                        If .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Or
                            .Well.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                            wf1_pi.Text = ConvertFromFieldToGuiUnitsString(.InitialLiquidPI, PhysicalQuantityList.ftGasProdIndex, 0.001)
                        Else
                            wf1_pi.Text = ConvertFromFieldToGuiUnitsString(.InitialLiquidPI, PhysicalQuantityList.ftLiquidProdIndex)
                        End If
                    Else : wf1_pi.Text = "" ' -- to indicate use default liquid PI
                    End If
                Case WellProperties.InflowEquationTypes.GasPseudoPressure
                    GppRadioButton.Checked = True
                    GppFactorsGroupBox.Enabled = True
                    wf1_pi.Enabled = False
                    PI_label.Enabled = False
                    PIunitsLabel.Enabled = False
                    Gpp_A_TextBox.Text = ConvertFromFieldToGuiUnitsString(.GPP_A, PhysicalQuantityList.ftGpp_A)
                    Gpp_F_TextBox.Text = ConvertFromFieldToGuiUnitsString(.GPP_F, PhysicalQuantityList.ftGpp_F)
            End Select

            ' The onstream picker shows TerminationDate, and it is set again with the same value
            ' in the nested block below.
            OnstreamDatePicker.Value = .TerminationDate

            ' Cost is shown in millions before unit conversion, so a stored cost of 2,500,000
            ' appears as 2.5.
            CostTextBox.Text = ConvertFromFieldToGuiUnitsString(0.000001 * .Cost, PhysicalQuantityList.ftOther)

            CashFlowComboBox.Text = GUIWellSegment.CashFlowName
            currencyComboBox.Text = GUIWellSegment.CurrencyUnit

            'for group name, need emply string in combobox to show as blank not empty-string
            If GUIWellSegment.ActivityGroup Is Nothing Then ActivityGroupComboBox.Text = "" _
               Else ActivityGroupComboBox.Text = GUIWellSegment.ActivityGroup.Name

            ' Only ToGroupEnd shows the end link; every other linkage value is shown as a link to
            ' the group start.
            If myWellProperties.CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd Then
                ActivityGroupLinkComboBox.Text = "Link to Group End"
            Else : ActivityGroupLinkComboBox.Text = "Link to Group Start"
            End If
            ' Lag and well-count contribution are shown with plain ToString, with no unit
            ' conversion.
            ActivityGroupLagTextBox.Text = .CompletionLag.ToString()
            wellCountTextBox.Text = .WellCountContribution.ToString

            With DataWellSegment
                OnstreamDatePicker.Value = .TerminationDate
                ' The drilling caption follows a fixed order. Historical production at run start
                ' wins, then the well's own implementation work, then membership of an activity
                ' group, then the plain caption. The work-sequence label names a sequence only in
                ' the second case, or in the third when the group has implementation work.
                If GUIWellSegment.HistoricalProductionExistsAtRunStart Then
                    DrillingGroupBox.Text = "Drilling and start-up (set from HISTORICAL data)"
                    WorkSequenceLabel.Text = ""
                ElseIf Not (.ImplementationWork Is Nothing) Then
                    DrillingGroupBox.Text = "Drilling and start-up (set in Work Sequence)"
                    ' The sequence name is reached through the implementation work's parent
                    ' sequence properties.
                    WorkSequenceLabel.Text = "Well is part of " & .ImplementationWork.ParentSequenceProperties.WorkSequence.Name
                ElseIf Not (GUIWellSegment.ActivityGroup Is Nothing) Then
                    DrillingGroupBox.Text = "Drilling and start-up (set in Activity Group)"
                    If Not (DataWellSegment.ActivityGroupProperties.ImplementationWork Is Nothing) Then
                        ' For a well in an activity group, the group's own implementation work
                        ' supplies the sequence name.
                        WorkSequenceLabel.Text = "Well is part of " & DataWellSegment.ActivityGroupProperties.ImplementationWork.ParentSequenceProperties.WorkSequence.Name
                    Else : WorkSequenceLabel.Text = ""
                    End If
                Else : DrillingGroupBox.Text = "Drilling and start-up" : WorkSequenceLabel.Text = ""
                End If
            End With

            ' The rate, reserves and value multipliers are dimensionless and are shown as plain
            ' numbers.
            ratesMultiplierTextbox.Text = ConvertFromFieldToGuiUnitsString(.RateMultiplier, PhysicalQuantityList.ftOther)
            reservesMultiplierTextBox.Text = ConvertFromFieldToGuiUnitsString(.ReservesMultiplier, PhysicalQuantityList.ftOther)
            ValueMultiplierTextBox.Text = ConvertFromFieldToGuiUnitsString(.ValueMultiplier, PhysicalQuantityList.ftOther)

            ' The caption quotes the reservoir's surface oil density, taken from element 0 of its
            ' composition arrays. Metric mode uses kg/m3 and field mode uses API gravity, so the
            ' user sees what a blank box falls back to.
            If UnitsLabel.IsMetric Then OilDensityGroupBox.Text = "Oil density at surface conditions (leave blank to use reservoir value, " &
              .ParentReservoirProperties.OilComposition.OilDensityAtSurface_Metric(0).ToString & " kg/m3)" _
              Else OilDensityGroupBox.Text = "Oil density at surface conditions (leave blank to use reservoir value, " &
                       .ParentReservoirProperties.OilComposition.OilDensityAtSurface_API(0).ToString & " deg API)"

            ' NaN marks an unset density. When the original density is unset, both boxes are
            ' blank, and the slope is shown only if the density itself is set.
            If Double.IsNaN(.APIatZeroCumOil) Then
                OriginalOilDensityTextBox.Text = ""
                dDensity_dCumTextBox.Text = ""
            Else : OriginalOilDensityTextBox.Text = ConvertFromFieldToGuiUnitsString(.APIatZeroCumOil, PhysicalQuantityList.ftOilDensity)
                If Double.IsNaN(.delAPI_delCumOil) Then
                    dDensity_dCumTextBox.Text = ""
                Else
                    ' The density-change-per-cumulative slope is converted with two extra scale
                    ' factors of 1e6.
                    dDensity_dCumTextBox.Text = ConvertFromFieldToGuiUnitsString(.delAPI_delCumOil, PhysicalQuantityList.ftDelOilDensityDelOil, 1000000.0, 1000000.0)
                End If
            End If
            ' The user-specified share of reservoir production is shown as a plain number.
            wf1_weight.Text = ConvertFromFieldToGuiUnitsString(.ShareOfReservoirProductionUserSpecified, PhysicalQuantityList.ftOther)

            ' The caption shows the reservoir's equilibrium free-gas:liquid ratio in display
            ' units, rounded to 4 decimals. The unit suffix is appended on the next line by unit
            ' system.
            Label35.Text = "Equilibrium free-gas:liquid ratio (leave blank for well to converge to reservoir equilibrium FGLR = " &
                Math.Round(ConvertFromFieldToGuiUnitsDbl(.ParentReservoirProperties.MaterialBalance.EquilibriumFreeGasLiquidRatio, PhysicalQuantityList.ftGOR), 4)
            If UnitsLabel.IsMetric Then Label35.Text &= " ksm³/sm³)" Else Label35.Text &= " kscf/stb)"

            ' Exactly one of the three gas-option frames is made visible, matching the stored
            ' option. An unlisted value changes neither the radio buttons nor the frames.
            Select Case .ProductionModel.GasOptionWithDecline
                Case ProductionModel.GasOptionsWithDecline.FglrTrend
                    optionFGLR.Checked = True
                    FGLRparametersFrame.Visible = True
                    gorTrendFrame.Visible = False
                    gasRateDeclineFrame.Visible = False
                Case ProductionModel.GasOptionsWithDecline.GORtrend
                    optionGorTrend.Checked = True
                    FGLRparametersFrame.Visible = False
                    gorTrendFrame.Visible = True
                    gasRateDeclineFrame.Visible = False
                Case ProductionModel.GasOptionsWithDecline.DeclineModel
                    optionGasDecline.Checked = True
                    FGLRparametersFrame.Visible = False
                    gorTrendFrame.Visible = False
                    gasRateDeclineFrame.Visible = True
            End Select

            ' The uptime factor is shown as a plain number.
            wf1_uptime.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.UptimeFactor, PhysicalQuantityList.ftOther)

        End With 'myWellProperties

        With DataWellSegment
            ' The oil, water and liquid caps use liquid-rate units. The three gas caps below use
            ' gas-rate units with an extra 0.001 factor.
            _wf1_maxrates_1.Text = ConvertFromFieldToGuiUnitsString(.OilConstraint, PhysicalQuantityList.ftLiquidRate)
            _wf1_maxrates_2.Text = ConvertFromFieldToGuiUnitsString(.WaterConstraint, PhysicalQuantityList.ftLiquidRate)
            _wf1_maxrates_3.Text = ConvertFromFieldToGuiUnitsString(.LiquidConstraint, PhysicalQuantityList.ftLiquidRate)
            _wf1_maxrates_4.Text = ConvertFromFieldToGuiUnitsString(.TotalGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            _wf1_maxrates_5.Text = ConvertFromFieldToGuiUnitsString(.LiftGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            _wf1_maxrates_6.Text = ConvertFromFieldToGuiUnitsString(.ProdGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            ' The minimum TGLR value is always filled. The box is editable only when the option is
            ' UserSpecified; the historical and well-test options disable it.
            MinTglrTextBox.Text = ConvertFromFieldToGuiUnitsString(.TGLRConstraint, PhysicalQuantityList.ftGOR)
            Select Case .TGLRConstraintOption
                Case ParameterSpecification.HonorLastPriorHistorical : MinTglrFromHistoricalRadioButton.Checked = True : MinTglrTextBox.Enabled = False
                Case ParameterSpecification.HonorLastPriorWellTest : MinTglrFromWellTestRadioButton.Checked = True : MinTglrTextBox.Enabled = False
                Case ParameterSpecification.UserSpecified : MinTglrUserSpecifiedRadioButton.Checked = True : MinTglrTextBox.Enabled = True
            End Select
            ' One of two radio buttons shows whether the TGLR limit applies only below maximum
            ' lift gas or always.
            If .TGLRonlyBelowMaxLiftGas Then TGLRonlyBelowMaxRadioButton.Checked = True Else TGLRalwaysRadioButton.Checked = True

            ' The abandonment limits (oil rate, gas rate, water cut, GOR) are read from the well's
            ' top choke.
            Dim myTopChoke As Choke = .TopChoke
            AbandonmentOilRateTextBox.Text = ConvertFromFieldToGuiUnitsString(myTopChoke.AbandonmentOilRate, PhysicalQuantityList.ftLiquidRate)
            AbandonmentGasRateTextBox.Text = ConvertFromFieldToGuiUnitsString(myTopChoke.AbandonmentGasRate, PhysicalQuantityList.ftGasRate, 0.001)
            wf1_watercut.Text = ConvertFromFieldToGuiUnitsString(myTopChoke.AbandonmentWaterCut, PhysicalQuantityList.ftOther)
            wf1_gor.Text = ConvertFromFieldToGuiUnitsString(myTopChoke.AbandonmentPGOR, PhysicalQuantityList.ftGOR)

            Dim myModel As Model = GUIWellSegment.ParentModel
            ' UDF weights use the physical quantities chosen at model level. The gas weights also
            ' pass the model's field-to-metric multiplier.
            UdfOilWeightTextBox.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.UdfOilWeight, myModel.UdfLiquidWeightPhysicalQuantity)
            UdfWaterWeightTextBox.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.UdfWaterWeight, myModel.UdfLiquidWeightPhysicalQuantity)
            UdfPGasWeightTextBox.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.UdfProdGasWeight, myModel.UdfGasWeightPhysicalQuantity, myModel.UdfGasWeightFieldToMetricConversionMultiplier)
            UdfLiftGasWeightTextBox.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.UdfLiftGasWeight, myModel.UdfGasWeightPhysicalQuantity, myModel.UdfGasWeightFieldToMetricConversionMultiplier)

            ' Power use is shown as a constant base load plus a per-unit amount for each fluid.
            ' Liquids use inverse-liquid units and gases use inverse-gas units.
            powerBaseLoadTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedConstant, PhysicalQuantityList.ftOther)
            powerForOilTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.Oil, PhysicalQuantityList.ftInverseLiquid)
            PowerForWaterTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.Water, PhysicalQuantityList.ftInverseLiquid)
            powerForTotalGasTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.TotalGas, PhysicalQuantityList.ftInverseGas)
            powerForLiftGasTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.LiftGas, PhysicalQuantityList.ftInverseGas)
            powerForInjWaterTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.InjectionWater, PhysicalQuantityList.ftInverseLiquid)
            powerForInjGasTextBox.Text = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.InjectionGas, PhysicalQuantityList.ftInverseGas)
        End With


        ' The profile type checks one of three radio buttons. Any other value throws and stops the
        ' rest of the load.
        Select Case GUIWellSegment.ProfileType
            Case Well.ProfileTypes.Simple : ProfileType_Simple_RadioButton.Checked = True
            Case Well.ProfileTypes.Infill : ProfileType_Infill_RadioButton.Checked = True
            Case Well.ProfileTypes.Increment : ProfileType_Increment_RadioButton.Checked = True
            Case Else : Throw New System.ApplicationException("Unexpected Profile Type. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
        End Select
        ' The increment group label is refreshed after the profile radio button is set.
        UpdateIncrementGroupLabel()
        ' The single-well combo is disabled and cleared first, so only the IndividualWell case
        ' below enables it and fills in the target name.
        IncrementToSingleWellComboBox.Enabled = False : IncrementToSingleWellComboBox.Text = ""
        Select Case GUIWellSegment.IncrementRecipient
            Case Well.IncrementRecipients.Reservoir : IncrementToReservoirRadioButton.Checked = True
            Case Well.IncrementRecipients.NodeDirectDescendentWells : IncrementToNodeDirectWellsRadioButton.Checked = True
            Case Well.IncrementRecipients.NodeAllLowerWells : IncrementToNodeAllWellsRadioButton.Checked = True
            Case Well.IncrementRecipients.NodeDirectDescendentWellsWithSameReservoir : IncrementToSameParentNodeAndSameReservoirRadioButton.Checked = True
            Case Well.IncrementRecipients.NodeAllLowerWellsWithSameReservoir : IncrementToLowerWellsWithSameReservoirRadioButton.Checked = True
            Case Well.IncrementRecipients.IndividualWell
                IncrementToSingleWellRadioButton.Checked = True
                IncrementToSingleWellComboBox.Enabled = True
                IncrementToSingleWellComboBox.Text = GUIWellSegment.NameOfSingleWellForIncAcc
            ' An unrecognised increment recipient throws, just like an unknown profile type.
            Case Else : Throw New System.ApplicationException("Unexpected increment recipient. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
        End Select


        'Production Model options
        Select Case DataWellSegment.ProductionModel.ProductionModelType
            ' The decline-fit combo is enabled only for the GasOnly and Decline production models.
            Case ProductionModel.ProductionModelTypes.Reservoir : wf2_opt_res.Checked = True : DeclineFitComboBox.Enabled = False
            Case ProductionModel.ProductionModelTypes.Table : wf2_opt_table.Checked = True : DeclineFitComboBox.Enabled = False
            Case ProductionModel.ProductionModelTypes.GasOnly : wf2_opt_gas.Checked = True : DeclineFitComboBox.Enabled = True
            Case ProductionModel.ProductionModelTypes.Decline : wf2_opt_decline.Checked = True : DeclineFitComboBox.Enabled = True
            Case ProductionModel.ProductionModelTypes.ConstantPi : ConstantPIOption.Checked = True : DeclineFitComboBox.Enabled = False
        End Select

        ' Any fit option other than the two autofit values is shown as manual fitting.
        Select Case DataWellSegment.ProductionModel.DeclineFitOption
            Case ProductionModel.DeclineFitOptions.AutoFitHistoricalData : DeclineFitComboBox.Text = "Autofit declines to historical data"
            Case ProductionModel.DeclineFitOptions.AutoFitWellTestData : DeclineFitComboBox.Text = "Autofit declines to welltest data"
            Case Else : DeclineFitComboBox.Text = "Manually fit declines"
        End Select

        ' The primary-control radio button reflects whether the production-model rates or the
        ' pressures drive the well.
        If DataWellSegment.PrimaryControlIsProdModelRates Then PrimaryControlByRatesRadioButton.Checked = True Else PrimaryControlByPressuresRadioButton.Checked = True


        ' The table run and entity boxes are cleared before the table branch, so wells whose model
        ' is not a table show them blank.
        tableRunNameBox.Text = "" : tableEntityNameCombo.Items.Clear() : tableEntityNameCombo.Text = ""
        ' Table settings are loaded only for table production models. Otherwise the grid, join
        ' fields and lookup options keep whatever they held.
        If DataWellSegment.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
            ' The shut-in setting is read from TableFromProfile for both adjustable and profile
            ' tables.
            honourTableShutInPeriodsCheckBox.Checked = DataWellSegment.ProductionModel.TableFromProfile.HonourShutInPeriods
            With DataWellSegment.ProductionModel
                If .TableIsAdjustable Then
                    AdjustableTableRadioButton.Checked = True
                    tableRunNameBox.Text = ""
                    tableEntityNameCombo.Items.Clear() : tableEntityNameCombo.Text = ""
                    ' RowCount is set to the point count first, so Rows(Pt) exists for every index
                    ' from 0 to count minus 1.
                    dgvAdjTable.RowCount = .AdjTable.NumberOfAdjustablePoints
                    For Pt = 0 To .AdjTable.NumberOfAdjustablePoints - 1
                        Dim row As DataGridViewRow = dgvAdjTable.Rows(Pt)
                        Dim xValue As Double = .AdjTable.AdjPt_XValues(Pt)
                        ' The X value is converted as a liquid cumulative, shown in millions and
                        ' kept to 6 significant figures. The date cell is derived from the same X
                        ' value.
                        row.Cells(Xvals.Index).Value = ConversionUtilities.sig_fig_convert(0.000001 * ConvertFromFieldToGuiUnitsDbl(xValue, PhysicalQuantityList.ftLiquidCumulative), 6)
                        row.Cells(DateColumn.Index).Value = .AdjTable.ForecastDateFromTableIndexVariable(xValue).ToFUTUREStoredDateFormat

                        Dim mainFluidRateValue As Double = .AdjTable.AdjPt_RefFluidRate(Pt)
                        ' Gas-injection wells show the reference rate in gas-rate units; all other
                        ' networks use liquid-rate units.
                        If .NetworkType = NetworkTypeList.ftGasInjection Then
                            row.Cells(MainFluidRate.Index).Value = sig_fig_convert(ConvertFromFieldToGuiUnitsDbl(mainFluidRateValue, PhysicalQuantityList.ftGasRate), 6)
                        Else
                            row.Cells(MainFluidRate.Index).Value = sig_fig_convert(ConvertFromFieldToGuiUnitsDbl(mainFluidRateValue, PhysicalQuantityList.ftLiquidRate), 6)
                        End If

                        ' Water cut, liquid rate and GOR are filled only for production networks
                        ' and stay empty for injection networks.
                        If .NetworkType = NetworkTypeList.ftProduction Then
                            ' The water cut is the complement of the stored oil cut, and the
                            ' liquid rate is the reference rate divided by that oil cut. For
                            ' example, oil cut 0.8 and reference rate 800 give WC 0.2 and liquid
                            ' 1000.
                            Dim wcValue As Double = 1 - .AdjTable.AdjPt_OilCut(Pt)
                            row.Cells(WC.Index).Value = sig_fig_convert(wcValue, 6)

                            Dim liquidRateValue As Double = mainFluidRateValue / .AdjTable.AdjPt_OilCut(Pt)
                            row.Cells(LiquidRate.Index).Value = sig_fig_convert(ConvertFromFieldToGuiUnitsDbl(liquidRateValue, PhysicalQuantityList.ftLiquidRate), 6)

                            Dim gorValue As Double = .AdjTable.AdjPt_PGOR(Pt)
                            row.Cells(GOR.Index).Value = sig_fig_convert(ConvertFromFieldToGuiUnitsDbl(gorValue, PhysicalQuantityList.ftGOR), 6)
                        End If
                    Next
                Else
                    ' For a profile-based table the grid is emptied. The run name and the entity
                    ' list are filled only when the profile has data.
                    dgvAdjTable.RowCount = 0
                    SpectreTableRadioButton.Checked = True
                    If Not .TableFromProfile.NoDataAvailable Then
                        tableRunNameBox.Text = .TableFromProfile.Run.LongName
                        ' The entity list is filled from the run before the entity name is set
                        ' into the combo.
                        Utilities.FillEntityNameComboBox(.TableFromProfile.Run, tableEntityNameCombo.Items)
                        tableEntityNameCombo.Text = .TableFromProfile.EntityName
                    End If
                End If
                ' The adjustable point count is shown for both table kinds.
                AdjustableTablePointsBox.Text = .AdjTable.NumberOfAdjustablePoints.ToString

                ' The lookup variable picks the radio button and the units for both join
                ' cumulatives. Both gas variants use gas-cumulative units with factors 1e-9 and
                ' 1e-6. Operating days use factors of 1, so they are not rescaled. Injected water
                ' and the final branch use liquid-cumulative units with 1e-6 twice.
                If .Table.IndexVariable = TableIndexVariables.ftProdGas Then
                    TableLookupByGasOption.Checked = True
                    JoinTableCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                    JoinHistoryCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                ElseIf .Table.IndexVariable = TableIndexVariables.ftInjectionGas Then
                    TableLookupByInjectionGas.Checked = True
                    JoinTableCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                    JoinHistoryCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                ElseIf .Table.IndexVariable = TableIndexVariables.ftOperatingDays Then
                    TableLookupByOpDaysOption.Checked = True
                    JoinTableCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftOther, 1, 1)
                    JoinHistoryCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftOther, 1, 1)
                ElseIf .Table.IndexVariable = TableIndexVariables.ftInjectionWater Then
                    TableLookupByInjectionWater.Checked = True
                    JoinTableCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                    JoinHistoryCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                Else 'index variable is cumulative oil
                    TableLookupByOilOption.Checked = True
                    JoinTableCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                    JoinHistoryCumText.Text = ConvertFromFieldToGuiUnitsString(.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                End If

                ' The join dates are loaded whatever join option is stored.
                JoinTableDateTimePicker.Value = .TableFromProfile.JoinTableDate
                JoinHistoryDateTimePicker.Value = .TableFromProfile.JoinHistDate

                Select Case .TableFromProfile.JoinOption
                    Case TableFromDbProfile.TableJoinOptions.StandardJoin : TableJoinStandardRadioButton.Checked = True
                    Case TableFromDbProfile.TableJoinOptions.SpecifyPoints : TableJoinSpecifiedRadioButton.Checked = True
                    ' An unknown join option throws before the table block ends.
                    Case Else : Throw New System.ApplicationException("Unexpected Table join option. Please contact Evvezo")
                End Select
            End With
        End If 'Historical volume profile is set. 

        ' When the abandonment water cut is set (not NaN), the oil-water cut model's cutoff is
        ' written into the model as its complement, so 0.95 gives a cutoff of 0.05.
        If Double.IsNaN(DataWellSegment.TopChoke.AbandonmentWaterCut) Then
        Else : DataWellSegment.ProductionModel.OilWaterDeclineModel.CutModel.CutOff = 1 - DataWellSegment.TopChoke.AbandonmentWaterCut
        End If

        ' Any unlisted pressure option falls back to showing the from-reservoir option.
        Select Case DataWellSegment.LocalReservoirPressureOption
            Case WellProperties.LocalReservoirPressureOptions.FromReservoir : PResFromReservoirOption.Checked = True
            Case WellProperties.LocalReservoirPressureOptions.FromWellTableBhp : PResFromBHPOption.Checked = True
            Case WellProperties.LocalReservoirPressureOptions.FromWellTableThp : PResFromTHPOption.Checked = True
            Case Else : PResFromReservoirOption.Checked = True
        End Select

        ' The THP-calculation and flow-pressure-report check boxes mirror flags on the properties
        ' and the well.
        CalculateThpCheckBox.Checked = DataWellSegment.IsCalculatingPressures
        FprDataCheckBox.Checked = GUIWellSegment.ReportFlowPressureRelationFlag

        ' With no top pipeline, both the tubing name and the unstable-flow uptime loss are blank.
        ' The loss value is shown only when a pipeline exists.
        If DataWellSegment.TopPipeline Is Nothing Then
            tubingNameTextBox.Text = ""
            UnstableFlowUptimeLossTextBox.Text = ""
        Else : tubingNameTextBox.Text = DataWellSegment.TopPipeline.DatabaseLongName
            UnstableFlowUptimeLossTextBox.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.UnstableFlowUptimeLoss, PhysicalQuantityList.ftOther)
        End If
        ' The VFP extrapolation permission and the choke's controllable-pressure-drop setting are
        ' copied straight into check boxes.
        AllowVfpExtrapolationCheckBox.Checked = DataWellSegment.IsAllowedToExtrapolatePipelineTable
        ControllablePressureDropCheckBox.Checked = DataWellSegment.TopChoke.ControllablePressureDrop

        ' Both datum shifts are shown in pressure units. The shift option's Select has no Case
        ' Else, so an unlisted value leaves these radio buttons unchanged.
        ReservoirToWellShiftTextBox.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.ReservoirWellDatumShift, PhysicalQuantityList.ftPressure)
        WellToTubingShiftTextBox.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.NodeToPipelineDatumShift, PhysicalQuantityList.ftPressure)
        Select Case DataWellSegment.PressureDatumShiftOption
            Case ParameterSpecification.HonorLastPriorHistorical : DatumShiftLastHistoricalRadioButton.Checked = True
            Case ParameterSpecification.HonorLastPriorWellTest : DatumShiftLastWellTestRadioButton.Checked = True
            Case ParameterSpecification.UserSpecified : DatumShiftUserSpecifiedRadioButton.Checked = True
        End Select

        ' The BHP limit box shows ManifoldPressureLimit. For the THP option, any value that is not
        ' historical or well test shows as user specified.
        BhpLimitTextBox.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.ManifoldPressureLimit, PhysicalQuantityList.ftPressure)
        ThpLimitTextBox.Text = ConvertFromFieldToGuiUnitsString(DataWellSegment.ThpLimit, PhysicalQuantityList.ftPressure)
        Select Case DataWellSegment.ThpLimitOption
            Case ParameterSpecification.HonorLastPriorHistorical : ThpLastHistoricalRadioButton.Checked = True
            Case ParameterSpecification.HonorLastPriorWellTest : ThpLastWellTestRadioButton.Checked = True
            Case Else : ThpUserSpecifiedRadioButton.Checked = True
        End Select

        With GUIWellSegment
            ' When reading cumulatives from history is enabled,
            ' ReadCumsAtPredStartFromHistIfNecessary runs before DateHistCumsActuallyAvailable is
            ' tested, so the caption reflects the date that call produced.
            If .ReadCumsAtPredStartFromHistFlag Then
                readCumsFromHistCheck.CheckState = CheckState.Checked
                .ReadCumsAtPredStartFromHistIfNecessary()
                ' The caption depends on the date found. If it equals the model's time-step start
                ' date, the plain text is used. A date on or before 1/1/1900 means no history for
                ' this well. Any other date is quoted as the last date available.
                If .DateHistCumsActuallyAvailable = .ParentModel.TimeSteps.StartDate Then
                    readCumsFromHistCheck.Text = "Read from historical data"
                ElseIf .DateHistCumsActuallyAvailable <= #1/1/1900# Then
                    readCumsFromHistCheck.Text = "Read from historical data (but none available for this well)"
                Else : readCumsFromHistCheck.Text = "Read from historical data (given for last date available, " + .DateHistCumsActuallyAvailable.ToFUTUREStoredDateFormat + ")"
                End If
            Else : readCumsFromHistCheck.CheckState = CheckState.Unchecked : readCumsFromHistCheck.Text = "Read from historical data"
            End If

            ' Production wells show oil, gas and water cumulatives at prediction start. Injection
            ' wells show oil as "0" and injected gas and water instead. Liquids are divided by 1e6
            ' before conversion, so 12,000,000 shows as 12, and all values keep 10 significant
            ' figures.
            If .ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                oilCumAtStartTextBox.Text = sig_fig_convert(ConvertFromFieldToGuiUnitsDbl((.CumOilAtPredStart / 1000000.0), PhysicalQuantityList.ftLiquidCumulative), 10)
                gasCumAtStartTextBox.Text = sig_fig_convert(ConvertFromFieldToGuiUnitsDbl(.CumTotalGasAtPredStart, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001), 10)
                waterCumAtStartTextBox.Text = sig_fig_convert(ConvertFromFieldToGuiUnitsDbl(.CumWaterAtPredStart / 1000000.0, PhysicalQuantityList.ftLiquidCumulative), 10)
            Else
                oilCumAtStartTextBox.Text = "0"
                gasCumAtStartTextBox.Text = sig_fig_convert(ConvertFromFieldToGuiUnitsDbl(.CumGasInjAtPredStart, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001), 10)
                waterCumAtStartTextBox.Text = sig_fig_convert(ConvertFromFieldToGuiUnitsDbl(.CumWaterInjAtPredStart / 1000000.0, PhysicalQuantityList.ftLiquidCumulative), 10)
            End If
        End With

        ' The decline-model boxes are filled after the production model type and the cut-model
        ' cutoff are set above.
        FillBoxesEtcFromFormDeclineModel()

        'Display the PI units 
        If DataWellSegment.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly _
          Or GUIWellSegment.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
            ' The PI unit label follows the same gas test used when the PI value was formatted, so
            ' value and label match.
            PIunitsLabel.Text = UnitsLabel.GasProductivityIndex
        Else : PIunitsLabel.Text = UnitsLabel.LiquidProductivityIndex
        End If

        'active (non-frozen) check
        If DataWellSegment.Status = NodeStates.Disabled Then wf1_activecheck.CheckState = CheckState.Unchecked Else wf1_activecheck.CheckState = CheckState.Checked

        ' Enabling is recomputed only after every radio and check state above is set, so it sees
        ' the loaded values rather than earlier ones.
        SetControlEnabling()

        ' The user-specified or auto labels are set last of all.
        SetUserSpecifiedOrAutoLabels()
    End Sub

#End Region

#End Region

End Class
