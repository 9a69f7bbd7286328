Imports FUTURES.Core
Imports FUTURES.Core.Utilities


Partial Friend Class EditWellForm
    Inherits EditRunEntityForm


    '*****************************************************************************************
    Private Sub AddReservoirButton_Click(sender As System.Object, e As System.EventArgs) Handles AddReservoirButton.Click
        Try
            Dim newElement As Reservoir =
                    CType(frmMainV2.Instance.GUIAddNewEntity(GetType(Reservoir), MyModelEntity.ParentModel, True),
                        Reservoir)
            ' Nothing or a deleted entity means no usable reservoir came back, and the segment
            ' keeps its current reservoir.
            If newElement IsNot Nothing AndAlso Not newElement.IsDeleted Then
                ' The combo is rebuilt first, and only then is the segment pointed at the new
                ' reservoir.
                Call SetUpReservoirComboBox()

                GUIWellSegment.ParentReservoir = newElement
            End If

            ' Completion events are raised even when no reservoir was added.
            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ' Every handler reports the error and then raises the completion events in their
            ' exception-handling form, so listeners hear about the action even when it failed.
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


#Region " Gas prediction model options "
    '**********************************************************************************
    Private Sub GasRateStartOptions_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles GasRateStartUserSpecified.CheckedChanged, GasRateStartHonorLastWellTest.CheckedChanged, GasRateStartHonorLastHistorical.CheckedChanged
        Try
            ' This skips work while the form is initialising or being filled from the entity, so
            ' loading controls writes nothing back and raises no events.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' CheckedChanged fires for the button being cleared as well as the one being set. Only
            ' the newly checked button continues, so the model is written and events are raised
            ' once per switch.
            If Not CType(sender, RadioButton).Checked Then Exit Sub

            With DataWellSegment.ProductionModel.GasDeclineModel
                ' Only one button in the group is checked, so exactly one of these assignments
                ' takes effect.
                If GasRateStartUserSpecified.Checked Then .PredictionStartOption = ParameterSpecification.UserSpecified
                If GasRateStartHonorLastHistorical.Checked Then .PredictionStartOption = ParameterSpecification.HonorLastPriorHistorical
                If GasRateStartHonorLastWellTest.Checked Then .PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest
            End With

            ' This runs after the new start option has been stored on the gas decline model.
            Call WriteGasRateURandPredictionStartToDeclineModel()

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    '******************************************************************************************
    Private Sub CgrWgrStartOptions_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CgrWgrStartUserSpecifiedRadioButton.CheckedChanged, CgrWgrStartOptionWellTestRadioButton.CheckedChanged, CgrWgrStartOptionHistoricalsRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If Not CType(sender, RadioButton).Checked Then Exit Sub

            With DataWellSegment.ProductionModel.GasDeclineModel
                If CgrWgrStartUserSpecifiedRadioButton.Checked Then
                    ' All three branches write the same UsePresentRates_ChangePredStart entry.
                    ' Unlike the gas, oil and cut handlers, no Write...ToDeclineModel call follows
                    ' here.
                    .CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) _
                        = ParameterSpecification.UserSpecified
                End If
                If CgrWgrStartOptionHistoricalsRadioButton.Checked Then
                    .CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) _
                        = ParameterSpecification.HonorLastPriorHistorical
                End If
                If CgrWgrStartOptionWellTestRadioButton.Checked Then
                    .CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) _
                        = ParameterSpecification.HonorLastPriorWellTest
                End If
            End With

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
#End Region

#Region " Oil prediction model options "
    '*******************************************************************************************
    Private Sub LiquidRateAtStartOptions_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles LiquidRateAtStartUserSpecifiedRadioButton.CheckedChanged, LiquidRateAtStartLastWelltestRadioButton.CheckedChanged, LiquidRateAtStartLastHistoricalRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If Not CType(sender, RadioButton).Checked Then Exit Sub

            With DataWellSegment.ProductionModel.OilWaterDeclineModel
                If LiquidRateAtStartUserSpecifiedRadioButton.Checked Then
                    ' All three branches write the same UsePresentRates_ChangePredStart entry, and
                    ' no Write...ToDeclineModel call follows.
                    .LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) _
                        = ParameterSpecification.UserSpecified
                End If
                If LiquidRateAtStartLastHistoricalRadioButton.Checked Then
                    .LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) _
                        = ParameterSpecification.HonorLastPriorHistorical
                End If
                If LiquidRateAtStartLastWelltestRadioButton.Checked Then
                    .LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) _
                        = ParameterSpecification.HonorLastPriorWellTest
                End If
            End With

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    '*******************************************************************************************
    Private Sub OilRateStartOptions_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OilRateStartUserSpecified.CheckedChanged, OilRateStartHonorLastWellTest.CheckedChanged, OilRateStartHonorLastHistorical.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If Not CType(sender, RadioButton).Checked Then Exit Sub

            With DataWellSegment.ProductionModel.OilWaterDeclineModel
                If OilRateStartUserSpecified.Checked Then .RateModel.PredictionStartOption = ParameterSpecification.UserSpecified
                If OilRateStartHonorLastHistorical.Checked Then .RateModel.PredictionStartOption = ParameterSpecification.HonorLastPriorHistorical
                If OilRateStartHonorLastWellTest.Checked Then .RateModel.PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest
            End With

            ' This runs after the rate model's start option has been stored.
            Call WriteOilRateURandPredictionStartToDeclineModel()

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    '*****************************************************************************************
    Private Sub WcStartOptions_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles WcStartUserSpecified.CheckedChanged, WcStartHonorLastWellTest.CheckedChanged, WcStartHonorLastHistorical.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If Not CType(sender, RadioButton).Checked Then Exit Sub

            With DataWellSegment.ProductionModel.OilWaterDeclineModel.CutModel
                If WcStartUserSpecified.Checked Then .PredictionStartOption = ParameterSpecification.UserSpecified
                If WcStartHonorLastHistorical.Checked Then .PredictionStartOption = ParameterSpecification.HonorLastPriorHistorical
                If WcStartHonorLastWellTest.Checked Then .PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest
            End With

            ' This runs after the cut model's start option has been stored.
            Call WriteCutURandPredictionStartToDeclineModel()

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

#End Region

    '*****************************************************************************************
    Private Sub cumsAtStartTextBoxes_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles oilCumAtStartTextBox.Validating, gasCumAtStartTextBox.Validating, waterCumAtStartTextBox.Validating
        Try
            ' While cums come from history, typed values are ignored and no completion events are
            ' raised.
            If GUIWellSegment.ReadCumsAtPredStartFromHistFlag Then Exit Sub

            If sender Is oilCumAtStartTextBox Then
                If IsNumeric(oilCumAtStartTextBox.Text) Then
                    ' The converted value is multiplied by 1,000,000 before storing. For example,
                    ' a converted 2.5 is stored as 2,500,000. Water does the same, while gas
                    ' passes its scaling as factor arguments to the conversion.
                    GUIWellSegment.CumOilAtPredStart = 1000000.0 * ftCDbl(ConvertFromGuiStringToFieldUnits(oilCumAtStartTextBox.Text, PhysicalQuantityList.ftLiquidCumulative, 1, 1))
                Else
                    ' Non-numeric text, including a blank box, sets the cum to zero rather than
                    ' keeping the previous value.
                    GUIWellSegment.CumOilAtPredStart = 0
                End If
            End If

            If sender Is gasCumAtStartTextBox Then
                If IsNumeric(gasCumAtStartTextBox.Text) Then
                    ' A production network stores the gas cum as produced gas and zeroes the
                    ' injection cum. Every other network type does the reverse, so only one of the
                    ' two is ever nonzero after an edit.
                    If GUIWellSegment.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        GUIWellSegment.CumProdGasAtPredStart = ftCDbl(ConvertFromGuiStringToFieldUnits(gasCumAtStartTextBox.Text, PhysicalQuantityList.ftGasCumulative, 1000000000, 1000000))
                        'Required to ensure that the GasInj cums are set to zero when the GUI data are converted to the model
                        GUIWellSegment.CumGasInjAtPredStart = 0
                    Else
                        GUIWellSegment.CumProdGasAtPredStart = 0
                        GUIWellSegment.CumGasInjAtPredStart = ftCDbl(ConvertFromGuiStringToFieldUnits(gasCumAtStartTextBox.Text, PhysicalQuantityList.ftGasCumulative, 1000000000, 1000000))
                    End If
                Else
                    ' Non-numeric or blank gas text zeroes both the production and injection cums,
                    ' whatever the network type.
                    GUIWellSegment.CumProdGasAtPredStart = 0
                    GUIWellSegment.CumGasInjAtPredStart = 0
                End If
            End If

            If sender Is waterCumAtStartTextBox Then
                If IsNumeric(waterCumAtStartTextBox.Text) Then
                    ' The same box feeds the production or the injection water cum, depending on
                    ' the network type.
                    If GUIWellSegment.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        GUIWellSegment.CumWaterAtPredStart = 1000000.0 * ftCDbl(ConvertFromGuiStringToFieldUnits(waterCumAtStartTextBox.Text, PhysicalQuantityList.ftLiquidCumulative, 1, 1))
                    Else
                        GUIWellSegment.CumWaterInjAtPredStart = 1000000.0 * ftCDbl(ConvertFromGuiStringToFieldUnits(waterCumAtStartTextBox.Text, PhysicalQuantityList.ftLiquidCumulative, 1, 1))
                    End If
                Else
                    If GUIWellSegment.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        GUIWellSegment.CumWaterAtPredStart = 0
                    Else
                        GUIWellSegment.CumulativeWaterInj(0) = 0
                    End If
                End If
            End If

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub


    '****************************************************************************************
    Private Sub numericTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles powerForTotalGasTextBox.Validating, PowerForWaterTextBox.Validating, powerForOilTextBox.Validating, powerForInjWaterTextBox.Validating, powerForInjGasTextBox.Validating, powerForLiftGasTextBox.Validating, powerBaseLoadTextBox.Validating, _wf1_maxrates_1.Validating, _wf1_maxrates_2.Validating, _wf1_maxrates_3.Validating, _wf1_maxrates_4.Validating, _wf1_maxrates_5.Validating, _wf1_maxrates_6.Validating
        Try
            Dim result As String
            Dim theText As TextBox
            theText = CType(sender, TextBox)

            ' Non-numeric text, including blank, is passed on as vbNullString instead of being
            ' rejected. e.Cancel is never set, so focus always moves on.
            If Not IsNumeric(theText.Text) Then
                result = vbNullString
            Else
                result = theText.Text
            End If

            With DataWellSegment
                ' The match is by control Name, so each Case uses the control's own Name property
                ' and follows a designer rename. Every handled box has a Case here.
                Select Case theText.Name
                    Case _wf1_maxrates_1.Name
                        .OilConstraint = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftLiquidRate, 1, 1)
                    Case _wf1_maxrates_2.Name
                        .WaterConstraint = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftLiquidRate, 1, 1)
                    Case _wf1_maxrates_3.Name
                        .LiquidConstraint = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftLiquidRate, 1, 1)
                    Case _wf1_maxrates_4.Name
                        ' Gas-rate limits pass factor 1000 to the conversion, while liquid-rate
                        ' limits pass 1.
                        .TotalGasConstraint = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftGasRate, 1000, 1)
                    Case _wf1_maxrates_5.Name
                        .LiftGasConstraint = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftGasRate, 1000, 1)
                    Case _wf1_maxrates_6.Name
                        .ProdGasConstraint = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftGasRate, 1000, 1)
                    Case powerBaseLoadTextBox.Name
                        ' The base-load power uses the rotating-equipment power quantity. The
                        ' per-fluid values use specific power: rotating equipment for liquids and
                        ' compression for gases.
                        .PowerUsedConstant = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftOther, 1, 1)
                    Case powerForOilTextBox.Name
                        .PowerUsedPerFluid.Oil = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    Case PowerForWaterTextBox.Name
                        .PowerUsedPerFluid.Water = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    Case powerForTotalGasTextBox.Name
                        .PowerUsedPerFluid.TotalGas = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftInverseGas, 1, 1)
                    Case powerForLiftGasTextBox.Name
                        .PowerUsedPerFluid.LiftGas = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftInverseGas, 1, 1)
                    Case powerForInjWaterTextBox.Name
                        .PowerUsedPerFluid.InjectionWater = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    Case powerForInjGasTextBox.Name
                        .PowerUsedPerFluid.InjectionGas = ConvertFromGuiStringToFieldUnits(result, PhysicalQuantityList.ftInverseGas, 1, 1)
                End Select
            End With

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub


    '*****************************************************************************************
    Private Sub wf2_entityName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tableEntityNameCombo.SelectedIndexChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' The profile entity name applies only to a non-adjustable table model. Or evaluates
            ' both conditions.
            If DataWellSegment.ProductionModel.ProductionModelType <> ProductionModel.ProductionModelTypes.Table Or DataWellSegment.ProductionModel.TableIsAdjustable Then
                Exit Sub 'This probably should never occur, however some event ordering creates problems
            End If

            DataWellSegment.ProductionModel.TableFromProfile.EntityName = tableEntityNameCombo.Text

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    '****************************************************************************************
    Private Sub AdjustableTablePointsBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles AdjustableTablePointsBox.Validating
        Try
            With DataWellSegment
                ' Text that is not numeric leaves the point count unchanged. IsNumeric accepts
                ' forms such as "1e3", which CInt turns into 1000. CInt rounds halves to even, so
                ' "2.5" gives 2 and "3.5" gives 4.
                If IsNumeric(AdjustableTablePointsBox.Text) Then .ProductionModel.AdjTable.NumberOfAdjustablePoints = CInt(AdjustableTablePointsBox.Text)
            End With

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub wf1_weight_Validating(sender As Object, e As EventArgs) Handles wf1_weight.Validating
        Try
            DataWellSegment.ShareOfReservoirProductionUserSpecified = TextToNumericVar(wf1_weight.Text, 1, Double.NaN)

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    '******************************************************************************************
    Private Sub honourTableShutInPeriodsCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles honourTableShutInPeriodsCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' The checkbox state is copied to the table profile as is; unchecking writes False.
            DataWellSegment.ProductionModel.TableFromProfile.HonourShutInPeriods = honourTableShutInPeriodsCheckBox.Checked

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    '*****************************************************************************************
    Private Sub ControllablePressureDropCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ControllablePressureDropCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            DataWellSegment.TopChoke.ControllablePressureDrop = ControllablePressureDropCheckBox.Checked

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    '*****************************************************************************************
    Private Sub ProjectsComboBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ProjectsComboBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            With GUIWellSegment
                ' The project is looked up from the combo text only when the combo loses focus,
                ' not on every selection change.
                .Project = .ParentModel.ProjectFoundFromName(ProjectsComboBox.Text, False)
            End With

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    '******************************************************************************************************************
    Private Sub wf1_pi_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles wf1_pi.Validating
        Try
            With DataWellSegment
                If Trim(wf1_pi.Text) <> "" Then
                    ' Gas PI units, with factor 1000, apply to a gas-injection network or a
                    ' gas-only model, as when the box is filled. Any other case uses liquid PI
                    ' units with factor 1. Or evaluates both sides, so
                    ' .Well.ParentNetwork and .ProductionModel must both be set.
                    If .Well.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection _
                        Or .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                        .InitialLiquidPI = ConvertFromGuiStringToFieldUnits(wf1_pi.Text, PhysicalQuantityList.ftGasProdIndex, 1000, 1)
                    Else
                        .InitialLiquidPI = ConvertFromGuiStringToFieldUnits(wf1_pi.Text, PhysicalQuantityList.ftLiquidProdIndex, 1, 1)
                    End If
                Else
                    .InitialLiquidPI = 1.0E+20
                End If
            End With

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub tubingNameTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles tubingNameTextBox.Validating
        Try
            ' The pipeline is built from the long name each time the box loses focus, even when
            ' the text is unchanged.
            DataWellSegment.CreatePipelineFromLongName(tubingNameTextBox.Text)

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub wf1_uptime_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles wf1_uptime.Validating
        Try
            ' Refused, like the node form's uptime, unless the text is a number from 0 to 1.
            Dim uptime As Double = TextToNumericVar(wf1_uptime.Text)
            If Not (uptime >= 0 AndAlso uptime <= 1) Then Throw New ApplicationException("Uptime must be between 0 and 1.")
            DataWellSegment.UptimeFactor = uptime

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub FglrTextBoxes_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles wf1_freeglr.Validating, equilFGLRbox.Validating, gasBreakStartTextBox.Validating, wf1_gasbreakthrough.Validating
        Try
            Dim box As TextBox = CType(sender, TextBox)
            ' Only the equilibrium box may be left blank (NaN: the well converges to the
            ' reservoir's equilibrium FGLR); other text that is not a number is refused.
            If Not IsNumeric(box.Text) AndAlso Not (box Is equilFGLRbox AndAlso Trim(box.Text) = "") Then Throw New ApplicationException("Please enter a number.")
            With DataWellSegment.ProductionModel.FGLRmodel
                ' Ratios in the GOR units shown; the two liquid cumulatives are entered in millions.
                If box Is wf1_freeglr Then
                    .InitialFGLR = ConvertFromGuiStringToFieldUnits(box.Text, PhysicalQuantityList.ftGOR)
                ElseIf box Is equilFGLRbox Then
                    .EquilibriumFGLR = ConvertFromGuiStringToFieldUnits(box.Text, PhysicalQuantityList.ftGOR)
                ElseIf box Is gasBreakStartTextBox Then
                    .GasBreakThroughStart = ConvertFromGuiStringToFieldUnits(box.Text, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0)
                Else
                    .GasBreakThroughHalfLife = ConvertFromGuiStringToFieldUnits(box.Text, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0)
                End If
            End With

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub wf1_activecheck_CheckStateChanged(sender As Object, e As EventArgs) Handles wf1_activecheck.CheckStateChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            DataWellSegment.Status = If(wf1_activecheck.Checked, NodeStates.Enabled, NodeStates.Disabled)

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub ParentCombos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles wf1_par.SelectedIndexChanged, wf1_res.SelectedIndexChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' A name that matches nothing (e.g. while the list is refilled) or the present parent
            ' changes nothing.
            With GUIWellSegment
                If sender Is wf1_res Then
                    Dim res As Reservoir = .ParentModel.ReservoirFoundFromName(wf1_res.Text)
                    If res Is Nothing OrElse res Is .ParentReservoir Then Exit Sub
                    .ParentReservoir = res
                Else
                    Dim newParent As Node = .ParentModel.NodeFoundFromName(wf1_par.Text, False)
                    If newParent Is Nothing OrElse newParent Is .ParentNode Then Exit Sub
                    .ParentNode = newParent
                End If
            End With

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub ProductionModelOptions_Click(sender As Object, e As EventArgs) Handles wf2_opt_res.Click, wf2_opt_table.Click, wf2_opt_decline.Click, wf2_opt_gas.Click, ConstantPIOption.Click
        Try
            Dim modelType As ProductionModel.ProductionModelTypes = ProductionModel.ProductionModelTypes.ConstantPI
            If sender Is wf2_opt_res Then modelType = ProductionModel.ProductionModelTypes.Reservoir
            If sender Is wf2_opt_table Then modelType = ProductionModel.ProductionModelTypes.Table
            If sender Is wf2_opt_decline Then modelType = ProductionModel.ProductionModelTypes.Decline
            If sender Is wf2_opt_gas Then modelType = ProductionModel.ProductionModelTypes.GasOnly
            If DataWellSegment.ProductionModel.ProductionModelType = modelType Then Exit Sub

            DataWellSegment.ProductionModel.ProductionModelType = modelType
            ' As in the table edit: a gas-only well takes its gas from the gas-rate decline.
            If modelType = ProductionModel.ProductionModelTypes.GasOnly Then DataWellSegment.ProductionModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.DeclineModel

            ' The form is read again on completion, which switches the table and decline pages.
            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Call MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub ShowPlannedChangesButton_Click(sender As Object, e As EventArgs) Handles ShowPlannedChangesButton.Click
        Try
            ' As on the node form: the planned changes on this well, with added rows pointed at it.
            Dim plnChForm As New TableEditPlannedChangeForm(MyModelEntity.ParentModel) With {
                .SetInitialParametersForAddedEntity = AddressOf SetNodeToModifyToThisNode
            }
            plnChForm.EntitiesCollection.Clear()
            plnChForm.EntitiesCollection.AddRange(GUIWellSegment.PlannedChanges)
            plnChForm.DGVEditTable.Columns("EntityForModificationName").ReadOnly = True
            plnChForm.ShowDialog(frmMainV2.Instance)
            plnChForm.Close()
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub tableBrowse_Click(sender As Object, e As EventArgs) Handles tableBrowse.Click
        Try
            ' The chosen run lands in tableRunNameBox, whose TextChanged sets it on the table.
            FileUtilities.ShowOpenRunDialog(tableRunNameBox, ParentModel.Database.Address, FUTUREDatabase.RecentFolderTypes.OpenSpectre, EvvezoBrowser.TypesToOpen.Spectres, False)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    '****************************************************************************************
    Private Sub tableRunNameBox_TextChanged(sender As Object, e As EventArgs) Handles tableRunNameBox.TextChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' As on the reservoir form: the entity chosen before is kept if the new run has it,
            ' else the well's own name; otherwise none stays attached, and no completion events
            ' are raised while a run name is still being typed.
            Dim prevEntityName As String = Trim(tableEntityNameCombo.Text)
            If String.IsNullOrWhiteSpace(tableRunNameBox.Text) Then tableEntityNameCombo.Items.Clear() _
            Else Utilities.FillEntityNameComboBox(ParentModel.Database.Address, tableEntityNameCombo.Items, tableRunNameBox.Text)
            DataWellSegment.ProductionModel.TableFromProfile.SpecifyRunFromLongName(tableRunNameBox.Text)

            If prevEntityName <> "" AndAlso tableEntityNameCombo.Items.Contains(prevEntityName) Then
                tableEntityNameCombo.SelectedItem = prevEntityName
            ElseIf tableEntityNameCombo.Items.Contains(GUIWellSegment.Name) Then
                tableEntityNameCombo.SelectedItem = GUIWellSegment.Name
            Else
                tableEntityNameCombo.Text = ""
                DataWellSegment.ProductionModel.TableFromProfile.EntityName = ""
                Exit Sub
            End If

            Call MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            tableEntityNameCombo.Text = ""
        End Try
    End Sub

    '****************************************************************************************
    Private Sub viewChartButton_Click(sender As Object, e As EventArgs) Handles viewChartButton.Click
        Try
            ' A chart needs both a run and an entity name.
            If String.IsNullOrWhiteSpace(tableRunNameBox.Text) OrElse String.IsNullOrWhiteSpace(tableEntityNameCombo.Text) Then
                EvvezoTaskDialog.ShowInformationMessage(Me, "Please specify Spectre and entity name to view the chart.", "", "", "")
                Exit Sub
            End If
            Dim run As DatabaseRun = ParentModel.Database.DatabaseRunFromLongName(tableRunNameBox.Text, True)
            Using frm As New frmFutureProfileChart
                frm.SingleTypeOfEntities = GetType(Well)
                If frm.AddProfilesForOneEntity(run, tableEntityNameCombo.Text) Then frm.ShowAsModalDialog(frmMainV2.Instance)
            End Using
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
