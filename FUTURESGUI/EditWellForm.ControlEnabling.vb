' Sets which controls on the well editing form are enabled, visible or captioned, based on the
' current well segment's approval status, node status, production model, parent network type and
' option settings. SetUserSpecifiedOrAutoLabels only recaptions a set of radio buttons.
' SetControlEnabling applies a fixed sequence of rules that reads DataWellSegment and
' GUIWellSegment and writes to single controls and to control collections. Several rules write the
' same control, so the last write wins and the order of steps matters. The field
' m_GlobalControlDisableApplied is shared between calls: it records that a blanket disable was
' applied, so a later pass can undo it before the finer rules run.
Imports FUTURES.Core

Partial Friend Class EditWellForm
	Inherits EditRunEntityForm

	''' <summary>
	''' Gives every radio button in the collection one caption, chosen by whether decline parameters
	''' are entered by the user or fitted.
	''' </summary>
	Private Sub SetUserSpecifiedOrAutoLabels()
		Dim labelText As String = If(DataWellSegment.ProductionModel.DeclineFitOption = Core.ProductionModel.DeclineFitOptions.UserSpecifiesParameters, "User specified", "Auto")
		For Each rb As RadioButton In radioButtonsForUserSpecifiedOrAuto
			rb.Text = labelText
		Next
	End Sub

	''' <summary>
	''' Recomputes enabling on each call rather than tracking changes. The two early exits, for a
	''' non-Working approval status and for a disabled segment, leave every rule after them
	''' unapplied.
	''' </summary>
	Private Sub SetControlEnabling()
		' Starts by re-enabling the auto-fit group so an earlier disable does not persist. The
		' same collection is disabled again near the end when the fit option is not
		' user-specified.
		For Each uiControl As Control In declineControlsDisabledForAutoFit
			uiControl.Enabled = True
		Next

		' Any approval state other than Working makes the form read-only. Everything is disabled,
		' then only the containers, buttons, tabs, chart tab and scenario selection are switched
		' back on, so the form can still be browsed and closed.
		If MyModelEntity.ApprovalStatus <> Core.EntityInModel.ApprovalStates.Working Then
			wf1_name.BackColor = MyModelEntity.ApprovalColor

			ToggleControls(Me, False)
			m_GlobalControlDisableApplied = True
			' The form, ContentContainer and ButtonsPanel are re-enabled because a WinForms
			' control under a disabled parent cannot be used, even when the control itself is
			' enabled.
			Enabled = True
			ContentContainer.Enabled = True
			ButtonsPanel.Enabled = True
			' OK is enabled only when more than one GUI entity is being edited. With a single
			' entity, Cancel is the only active button.
			If GUIEntities.Count > 1 Then
				OK_Button.Enabled = True
			End If
			Cancel_Button.Enabled = True

			SSTab1.Enabled = True
			For Each tp As TabPage In SSTab1.TabPages
				tp.Enabled = True
			Next tp
			If DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Table Then
				viewChartButton.Enabled = True
			End If

			ToggleControls(ChartsTabPage, True)
			ToggleControls(ScenarioSelection, True)
			' Exits so that the model-specific rules below cannot re-enable controls on a
			' read-only form.
			Exit Sub
		Else
			wf1_name.BackColor = commonPropertiesColor
			' The rules below assume a fully enabled starting state. They undo a blanket disable
			' left by either the read-only branch or the disabled-segment branch.
			If m_GlobalControlDisableApplied Then
				ToggleControls(Me, True)
				m_GlobalControlDisableApplied = False
			End If
		End If

		' For a disabled segment, only the listed controls stay enabled on tab pages 0 to 3, and
		' everything else there is disabled. This needs at least four tab pages. It checks only
		' each page's direct children, so nested controls follow their container.
		If DataWellSegment.Status = Core.NodeStates.Disabled Then
			For i As Integer = 0 To 3
				For Each uiControl As Control In SSTab1.TabPages.Item(i).Controls
					If uiControl Is wf1_activecheck Or
						uiControl Is wf1_name Or
						uiControl Is wf1_par Or
						uiControl Is wf1_res Or
						uiControl Is Label1 Or
						uiControl Is Label2 Or
						uiControl Is Label3 Then

						uiControl.Enabled = True
					Else
						uiControl.Enabled = False
					End If
				Next uiControl
			Next i
			' Setting the flag makes the next pass on a Working, non-disabled segment call
			' ToggleControls(Me, True) and restore the controls switched off here.
			m_GlobalControlDisableApplied = True
			Exit Sub
		End If

		' Implementation work locks both the drilling and activity groups. Without it, historical
		' production at run start locks drilling and allows the activity group only if the segment
		' already belongs to one. With no history, the activity group also opens when the segment
		' is assignable.
		If DataWellSegment.ImplementationWork IsNot Nothing Then
			DrillingGroupBox.Enabled = False
			ActivityGroupBox.Enabled = False
		Else
			If GUIWellSegment.HistoricalProductionExistsAtRunStart Then
				DrillingGroupBox.Enabled = False
				If GUIWellSegment.ActivityGroup IsNot Nothing Then
					ActivityGroupBox.Enabled = True
				Else
					ActivityGroupBox.Enabled = False
				End If
			Else
				If (GUIWellSegment.ActivityGroup IsNot Nothing) Or
					GUIWellSegment.IsAssignableToAnActivityGroup Then
					ActivityGroupBox.Enabled = True
				Else
					ActivityGroupBox.Enabled = False
				End If
				DrillingGroupBox.Enabled = True
				' Membership in an activity group replaces the editable onstream date and project
				' with ProjectFromActivityGroupLabel. These controls are only set when no
				' implementation work and no history exist.
				If GUIWellSegment.ActivityGroup Is Nothing Then
					OnstreamDateLabel.Enabled = True
					OnstreamDatePicker.Enabled = True

					ProjectsComboBox.Enabled = True
					ProjectLabel.Enabled = True
					ProjectFromActivityGroupLabel.Visible = False
				Else
					OnstreamDateLabel.Enabled = False
					OnstreamDatePicker.Enabled = False
					ProjectsComboBox.Enabled = False
					ProjectLabel.Enabled = False
					ProjectFromActivityGroupLabel.Visible = True
				End If
			End If
		End If
		If GUIWellSegment.ProfileType = Core.Well.ProfileTypes.Simple Then
			IncrementGroupBox.Enabled = False
		Else
			IncrementGroupBox.Enabled = True
		End If

		' Enable is reused for every group below, and each block assigns it before its loop. The
		' model groups are Table only, Reservoir only, and either of the two.
		Dim Enable As Boolean
		If DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Table Then
			Enable = True
		Else
			Enable = False
		End If
		For Each uiControl As Control In tableControls
			uiControl.Enabled = Enable
		Next uiControl

		If DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Reservoir Then
			Enable = True
		Else
			Enable = False
		End If
		For Each uiControl As Control In reservoirModelControls
			uiControl.Enabled = Enable
		Next uiControl

		If DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Table Or
			DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Reservoir Then

			Enable = True
		Else
			Enable = False
		End If
		For Each uiControl As Control In tableOrReservoirControls
			uiControl.Enabled = Enable
		Next uiControl

		' For a non-adjustable table, all five lookup options are disabled first and then exactly
		' one path re-enables some. Incremental profiles get operating days. Otherwise the network
		' type decides: production enables oil and gas, and each injection type enables its own
		' option. Any other network type throws.
		If DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Table Then
			AdjustableTablePointsBox.Enabled = True
			If DataWellSegment.ProductionModel.TableIsAdjustable Then
				SpectreTablePanel.Visible = False
				AdjustableTablePanel.Visible = True

				tableRunNameBox.Enabled = False
				Label15.Enabled = False
				tableEntityNameCombo.Enabled = False
				Label17.Enabled = False
				tableBrowse.Enabled = False
				viewChartButton.Enabled = False
				tableJoinFrame.Enabled = False
				TableLookupGroupBox1.Enabled = False
			Else
				SpectreTablePanel.Visible = True
				AdjustableTablePanel.Visible = False
				TableLookupByOilOption.Enabled = False
				TableLookupByGasOption.Enabled = False
				TableLookupByInjectionGas.Enabled = False
				TableLookupByInjectionWater.Enabled = False
				TableLookupByOpDaysOption.Enabled = False
				If GUIWellSegment.IsIncrementalProfile Then
					TableLookupByOpDaysOption.Enabled = True
				Else
					Select Case GUIWellSegment.ParentNetwork.NetworkType
						Case Core.NetworkTypeList.ftProduction
							TableLookupByOilOption.Enabled = True
							TableLookupByGasOption.Enabled = True
						Case Core.NetworkTypeList.ftGasInjection
							TableLookupByInjectionGas.Enabled = True
						Case Core.NetworkTypeList.ftWaterInjection
							TableLookupByInjectionWater.Enabled = True
						Case Else
							Throw New ApplicationException("Unexpected network type. Please contact Contoso Support - tel 555 0100 or email support@contoso.example. ")
					End Select
				End If
			End If
		Else
			' Neither table panel is shown for non-table models.
			SpectreTablePanel.Visible = False
			AdjustableTablePanel.Visible = False
		End If

		' These decline groups mirror the table and reservoir groups: Decline only, GasOnly only,
		' and either of the two.
		If DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Decline Then
			Enable = True
		Else
			Enable = False
		End If
		For Each uiControl As Control In oilWaterDeclineControls
			uiControl.Enabled = Enable
		Next uiControl

		If DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.GasOnly Then
			Enable = True
		Else
			Enable = False
		End If
		For Each uiControl As Control In gasOnlyDeclineControls
			uiControl.Enabled = Enable
		Next uiControl

		If DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Decline Or
			DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.GasOnly Then

			Enable = True
		Else
			Enable = False
		End If
		For Each uiControl As Control In oilWaterOrGasDeclineControls
			uiControl.Enabled = Enable
		Next uiControl

		' Options that take start values from the last historical record or the last well test
		' before prediction start are enabled only when that data exists. For example, a
		' NoDataFound result disables all eight historical buttons.
		With GUIWellSegment
			Enable = Not .LastHistoricalPriorToStart.NoDataFound
			OilRateStartHonorLastHistorical.Enabled = Enable
			GasRateStartHonorLastHistorical.Enabled = Enable
			WcStartHonorLastHistorical.Enabled = Enable
			LiquidRateAtStartLastHistoricalRadioButton.Enabled = Enable
			CgrWgrStartOptionHistoricalsRadioButton.Enabled = Enable
			MinTglrFromHistoricalRadioButton.Enabled = Enable
			DatumShiftLastHistoricalRadioButton.Enabled = Enable
			ThpLastHistoricalRadioButton.Enabled = Enable

			Enable = Not .LastWellTestPriorToStart.NoDataFound
			OilRateStartHonorLastWellTest.Enabled = Enable
			GasRateStartHonorLastWellTest.Enabled = Enable
			WcStartHonorLastWellTest.Enabled = Enable
			LiquidRateAtStartLastWelltestRadioButton.Enabled = Enable
			CgrWgrStartOptionWellTestRadioButton.Enabled = Enable
			MinTglrFromWellTestRadioButton.Enabled = Enable
			DatumShiftLastWellTestRadioButton.Enabled = Enable
			ThpLastWellTestRadioButton.Enabled = Enable
		End With

		' Each start-value text box is editable only when its option is UserSpecified. The liquid,
		' CGR/WGR and GOR options are read with the MaintainTechUR argument.
		If DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.PredictionStartOption = ParameterSpecification.UserSpecified Then
			OilRateAtDeclineStartTextBox.Enabled = True
		Else
			OilRateAtDeclineStartTextBox.Enabled = False
		End If
		If DataWellSegment.ProductionModel.OilWaterDeclineModel.CutModel.PredictionStartOption = ParameterSpecification.UserSpecified Then
			WcAtStartTextBox.Enabled = True
		Else
			WcAtStartTextBox.Enabled = False
		End If
		If DataWellSegment.ProductionModel.OilWaterDeclineModel.LiquidRateStartOption(Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
			LiquidRateAtStartTextBox.Enabled = True
		Else
			LiquidRateAtStartTextBox.Enabled = False
		End If
		If DataWellSegment.ProductionModel.GasDeclineModel.PredictionStartOption = ParameterSpecification.UserSpecified Then
			GasRateAtDeclineStartTextBox.Enabled = True
		Else
			GasRateAtDeclineStartTextBox.Enabled = False
		End If
		If DataWellSegment.ProductionModel.GasDeclineModel.CgrWgrStartOption(Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
			CgrAtStartTextBox.Enabled = True
			WgrAtStartTextBox.Enabled = True
		Else
			CgrAtStartTextBox.Enabled = False
			WgrAtStartTextBox.Enabled = False
		End If
		If DataWellSegment.ProductionModel.OilWaterDeclineModel.GorStartOption(Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
			gorAtStartTextBox.Enabled = True
		Else
			gorAtStartTextBox.Enabled = False
		End If
		' This runs after the start-value rules, so any control in this collection stays disabled
		' under an auto fit even if a rule above enabled it.
		If DataWellSegment.ProductionModel.DeclineFitOption <> Core.ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
			For Each uiControl As Control In declineControlsDisabledForAutoFit
				uiControl.Enabled = False
			Next uiControl
		End If

		' Cumulatives at start are editable only when they are not read from history.
		If GUIWellSegment.ReadCumsAtPredStartFromHistFlag = True Then
			Enable = False
		Else
			Enable = True
		End If
		For Each uiControl As Control In cumulativesAtStartControls
			uiControl.Enabled = Enable
		Next

		If GUIWellSegment.ParentNetwork.NetworkType = Core.NetworkTypeList.ftProduction Then
			Enable = True
		Else
			Enable = False
		End If
		For Each uiControl As Control In prodNetworkControls
			uiControl.Enabled = Enable
		Next uiControl
		' ConstantPIOption takes the opposite state to the production-network group, so it is
		' enabled only on non-production networks.
		ConstantPIOption.Enabled = Not Enable

		' NaN marks an absent API at zero cumulative oil, and then the density slope controls are
		' disabled.
		If Double.IsNaN(DataWellSegment.APIatZeroCumOil) Then
			dDensity_dCumTextBox.Enabled = False
			dDensity_dCumLabel.Enabled = False
			dDensity_dCumUnitsLabel.Enabled = False
		Else
			dDensity_dCumTextBox.Enabled = True
			dDensity_dCumLabel.Enabled = True
			dDensity_dCumUnitsLabel.Enabled = True
		End If

		' Each group here is disabled only on its own injection network type. A production network
		' enables both groups.
		If GUIWellSegment.ParentNetwork.NetworkType <> Core.NetworkTypeList.ftGasInjection Then
			Enable = True
		Else
			Enable = False
		End If
		For Each uiControl As Control In notGasInjNetworkControls
			uiControl.Enabled = Enable
		Next uiControl
		If GUIWellSegment.ParentNetwork.NetworkType <> Core.NetworkTypeList.ftWaterInjection Then
			Enable = True
		Else
			Enable = False
		End If
		For Each uiControl As Control In notWaterInjNetworkControls
			uiControl.Enabled = Enable
		Next uiControl

		' Table join-point controls need the SpecifyPoints option. History join-point controls
		' also need historical production at run start.
		If DataWellSegment.ProductionModel.TableFromProfile.JoinOption = Core.TableFromDbProfile.TableJoinOptions.SpecifyPoints Then
			JoinCumLabel.Enabled = True
			JoinDateLabel.Enabled = True
			PointInTableLabel.Enabled = True
			JoinTableCumText.Enabled = True
			JoinTableCumUnitsLabel.Enabled = True
			JoinTableDateTimePicker.Enabled = True
			If GUIWellSegment.HistoricalProductionExistsAtRunStart Then
				PointInHistoryLabel.Enabled = True
				JoinHistoryCumText.Enabled = True
				JoinHistoryCumUnitsLabel.Enabled = True
				JoinHistoryDateTimePicker.Enabled = True
				SetJoinHistToPredStartButton.Enabled = True
			Else
				PointInHistoryLabel.Enabled = False
				JoinHistoryCumText.Enabled = False
				JoinHistoryCumUnitsLabel.Enabled = False
				JoinHistoryDateTimePicker.Enabled = False
				SetJoinHistToPredStartButton.Enabled = False
			End If
		Else
			JoinCumLabel.Enabled = False
			JoinDateLabel.Enabled = False
			PointInTableLabel.Enabled = False
			JoinTableCumText.Enabled = False
			JoinTableCumUnitsLabel.Enabled = False
			JoinTableDateTimePicker.Enabled = False
			PointInHistoryLabel.Enabled = False
			JoinHistoryCumText.Enabled = False
			JoinHistoryCumUnitsLabel.Enabled = False
			JoinHistoryDateTimePicker.Enabled = False
			SetJoinHistToPredStartButton.Enabled = False
		End If

		' When the parent reservoir properties use a ConstantPI model, wf2_opt_res is disabled.
		' Otherwise its state is left unchanged.
		If DataWellSegment.ParentReservoirProperties.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.ConstantPI Then
			wf2_opt_res.Enabled = False
		End If

		Dim tempbool As Boolean
		' Pressure inputs are live only while the segment calculates pressures. The THP limit box
		' also needs a user-specified option, and the VLP chart button needs a non-blank
		' TopPipelineId.
		If DataWellSegment.IsCalculatingPressures Then
			FprDataCheckBox.Enabled = True

			ThpConstraintGroupBox.Enabled = True
			ThpLimitTextBox.Enabled = (DataWellSegment.ThpLimitOption = ParameterSpecification.UserSpecified)

			VFPInputGroupBox.Enabled = True
			viewVLPChartButton.Enabled = (Not String.IsNullOrWhiteSpace(DataWellSegment.TopPipelineId))

			ControllablePressureDropCheckBox.Enabled = True
		Else
			FprDataCheckBox.Enabled = False
			ThpConstraintGroupBox.Enabled = False
			VFPInputGroupBox.Enabled = False
			ControllablePressureDropCheckBox.Enabled = False
		End If
		' tempbool holds whether datum shifts are user-specified and is consumed by the pressure
		' option cases below.
		If DataWellSegment.PressureDatumShiftOption = ParameterSpecification.UserSpecified Then
			tempbool = True
		Else
			tempbool = False
		End If

		' FromReservoir lets both shifts follow tempbool. FromWellTableBhp allows only the
		' well-to-tubing shift. FromWellTableThp disables the whole group, and any other option
		' throws.
		Select Case DataWellSegment.LocalReservoirPressureOption
			Case Core.WellProperties.LocalReservoirPressureOptions.FromReservoir
				DatumShiftsGroupBox.Enabled = True
				ReservoirToWellShiftTextBox.Enabled = tempbool
				WellToTubingShiftTextBox.Enabled = tempbool
			Case Core.WellProperties.LocalReservoirPressureOptions.FromWellTableBhp
				DatumShiftsGroupBox.Enabled = True
				ReservoirToWellShiftTextBox.Enabled = False
				WellToTubingShiftTextBox.Enabled = tempbool
			Case Core.WellProperties.LocalReservoirPressureOptions.FromWellTableThp
				DatumShiftsGroupBox.Enabled = False
			Case Else
				Throw New NotImplementedException("Unexpected local reservoir pressure option. Please contact Contoso Support - tel 555 0100 or email support@contoso.example. ")
		End Select

		' Exactly one of the two inflow group boxes is shown, depending on whether the inflow
		' equation is gas pseudo-pressure.
		If DataWellSegment.InflowEquation = Core.WellProperties.InflowEquationTypes.GasPseudoPressure Then
			GppFactorsGroupBox.Visible = True
			LinearInflowGroupBox.Visible = False
		Else
			GppFactorsGroupBox.Visible = False
			LinearInflowGroupBox.Visible = True
		End If

		' The well-table BHP/THP pressure sources are available only for a non-adjustable table
		' model. When they are disabled, their longer captions state that condition.
		If DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Table AndAlso
			Not DataWellSegment.ProductionModel.TableIsAdjustable Then

			PResFromBHPOption.Enabled = True
			PResFromTHPOption.Enabled = True
			PResFromBHPOption.Text = "from Well Table BHP"
			PResFromTHPOption.Text = "from Well Table THP"
		Else
			PResFromBHPOption.Enabled = False
			PResFromTHPOption.Enabled = False
			PResFromBHPOption.Text = "from Well Table BHP (valid only if well production model is from a Spectre Well Table)"
			PResFromTHPOption.Text = "from Well Table THP (valid only if well production model is from a Spectre Well Table)"
		End If
	End Sub

End Class
