' Pushes edits from the well form's decline-curve inputs into the well segment's production model,
' and fills the form's combo boxes, captions and column headers. Each Validating handler reads a
' text box and stores a value on the oil-rate, oil-cut or gas decline model of DataWellSegment. It
' then calls the matching Write...URandPredictionStartToDeclineModel routine and raises the
' user-action completion events; on an exception it reports through Utilities.ErrorsFromGUI and
' raises the exception-handling variant instead. Radio-button handlers act only for the button
' becoming checked, and several handlers return early while m_Initialising or
' m_ReadingFormDataFromEntity is set. The setup routines read GUIWellSegment, the parent model and
' the core settings.
Imports FUTURES.Core.Utilities

Partial Class EditWellForm

    Inherits EditRunEntityForm


#Region "Properties"

    ''' <summary>
    ''' Group box whose caption SetDeclineStartDisplayPreferencesFromMySettings switches between gas
    ''' rate on plateau and gas rate at prediction start, with the chart gas-rate unit appended.
    ''' </summary>
    Friend WithEvents GasRateStartOptionBox As GroupBox
    ''' <summary>
    ''' Selects the adjustable production table; its CheckedChanged shares a handler with
    ''' SpectreTableRadioButton, and checking it calls SetIsAdjustable(True, True).
    ''' </summary>
    Public WithEvents AdjustableTableRadioButton As RadioButton

#End Region

#Region "Box-filling Routines"


    ''' <summary>
    ''' Handles Validating event rather than LostFocus as it stops unnecessary event 
    ''' triggering when other transgressing controls control if not in consistent set
    ''' </summary>
    Private Sub b_cutTextBox_Validating(eventSender As Object, eventArgs As EventArgs) _
    Handles b_cutTextBox.Validating
        Try
            ' Returns while either flag is set, so no cut-model value changes while the form is
            ' being initialised or read from its entity.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            With DataWellSegment.ProductionModel.OilWaterDeclineModel.CutModel
                If IsNumeric(b_cutTextBox.Text) Then
                    ' The typed b goes to the field that matches the cut model's equation: bc for
                    ' the ftCcurve equation, bh for any other. For example, 0.5 with a non-C-curve
                    ' equation sets bh to 0.5 and leaves bc as it was.
                    If .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftCcurve Then
                        .bc = ftCDbl(b_cutTextBox.Text)
                    Else
                        .bh = ftCDbl(b_cutTextBox.Text)
                    End If
                Else
                    ' Text that IsNumeric rejects, an empty box included, is not stored; the model
                    ' is switched to its default b instead.
                    .UseDefaultBc = True
                End If
            End With
            ' Runs after the b value or default flag is set, on both branches, so the cut model's
            ' UR and start inputs are rewritten on every pass past the guard unless something
            ' above throws.
            WriteCutURandPredictionStartToDeclineModel()

            ' Reached only if nothing above threw; the Catch raises the exception-handling variant
            ' instead.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ' Any exception from parsing, the model or the Write routine is reported here, then
            ' the exception-handling completion event still ends the user action.
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Validating event rather than LostFocus as it stops unnecessary event 
    ''' triggering when other transgressing controls control if not in consistent set
    ''' </summary>
    Private Sub a_rateTextBox_Validating(eventSender As Object, eventArgs As EventArgs) _
    Handles a_rateTextBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' Unlike the b boxes, non-numeric text here returns without storing, writing or
            ' raising completion events, so the previous ac value stays in the rate model.
            If Not IsNumeric(a_rateTextBox.Text) Then Exit Sub
            DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.ac = ftCDbl(a_rateTextBox.Text)
            WriteOilRateURandPredictionStartToDeclineModel()

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Validating event rather than LostFocus as it stops unnecessary event 
    ''' triggering when other transgressing controls control if not in consistent set
    ''' </summary>
    Private Sub a_gasrateTextBox_Validating(eventSender As Object, eventArgs As EventArgs) _
    Handles a_GasRateTextBox.Validating
        Try
            If Not IsNumeric(a_GasRateTextBox.Text) Then Exit Sub
            ' Gas ac is set directly on GasDeclineModel, while oil ac lives on
            ' OilWaterDeclineModel.RateModel.
            DataWellSegment.ProductionModel.GasDeclineModel.ac = ftCDbl(a_GasRateTextBox.Text)
            WriteGasRateURandPredictionStartToDeclineModel()

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Validating event rather than LostFocus as it stops unnecessary event 
    ''' triggering when other transgressing controls control if not in consistent set
    ''' </summary>
    Private Sub b_rateTextBox_Validating(eventSender As Object, eventArgs As EventArgs) _
    Handles b_rateTextBox.Validating
        Try
            If IsNumeric(b_rateTextBox.Text) Then
                ' Same bc/bh choice as the cut box, made on the oil rate model's own equation
                ' rather than the cut model's.
                If DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftCcurve Then
                    DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.bc = ftCDbl(b_rateTextBox.Text)
                Else
                    DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.bh = ftCDbl(b_rateTextBox.Text)
                End If
            Else
                ' Non-numeric text sets the default-b flag instead of returning, so the UR and
                ' start rewrite below still runs.
                DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.UseDefaultBc = True
            End If

            WriteOilRateURandPredictionStartToDeclineModel()

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Validating event rather than LostFocus as it stops unnecessary event 
    ''' triggering when other transgressing controls control if not in consistent set
    ''' </summary>
    Private Sub b_GasrateTextBox_Validating(eventSender As Object, eventArgs As EventArgs) _
    Handles b_GasRateTextBox.Validating
        Try
            If IsNumeric(b_GasRateTextBox.Text) Then
                ' The gas model's own equation decides between bc and bh, independent of the oil
                ' models.
                If DataWellSegment.ProductionModel.GasDeclineModel.Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftCcurve Then
                    DataWellSegment.ProductionModel.GasDeclineModel.bc = ftCDbl(b_GasRateTextBox.Text)
                Else
                    DataWellSegment.ProductionModel.GasDeclineModel.bh = ftCDbl(b_GasRateTextBox.Text)
                End If
            Else
                DataWellSegment.ProductionModel.GasDeclineModel.UseDefaultBc = True
            End If
            WriteGasRateURandPredictionStartToDeclineModel()

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Validating event rather than LostFocus as it stops unnecessary event 
    ''' triggering when other transgressing controls control if not in consistent set
    ''' </summary>
    Private Sub cumGasAtRateStartTextBox_Validating(eventSender As Object, eventArgs As EventArgs) _
    Handles cumGasAtRateStartTextBox.Validating, plateauEnd_GasRateTextBox.Validating
        Try
            ' Two boxes share this handler; the sender decides whether the plateau start or the
            ' plateau end cumulative is set.
            If eventSender Is cumGasAtRateStartTextBox Then
                ' An empty start box turns the plateau off and leaves the stored start cumulative
                ' as it was; any other text turns the plateau on.
                If cumGasAtRateStartTextBox.Text <> "" Then
                    DataWellSegment.ProductionModel.GasDeclineModel.UsePlateau = True
                    ' The box value is multiplied by 1,000,000 and passed as a string to
                    ' ConvertFromGuiStringToFieldUnits with the gas cumulative quantity and
                    ' factors 1000.0 and 1.0; for example 2.5 becomes the string "2500000" before
                    ' conversion. If ftCDbl or the conversion throws, the Catch reports it.
                    DataWellSegment.ProductionModel.GasDeclineModel.CumHydrocarbonAtPlateauStart =
                        ConvertFromGuiStringToFieldUnits(CStr(ftCDbl(cumGasAtRateStartTextBox.Text) * 1000000.0),
                                                         FUTURES.Core.PhysicalQuantityList.ftGasCumulative, 1000.0, 1.0)
                Else
                    DataWellSegment.ProductionModel.GasDeclineModel.UsePlateau = False
                End If
            Else
                ' The end box is not checked for empty text and does not change UsePlateau.
                DataWellSegment.ProductionModel.GasDeclineModel.CumHydrocarbonAtPlateauEnd =
                    ConvertFromGuiStringToFieldUnits(CStr(ftCDbl(plateauEnd_GasRateTextBox.Text) * 1000000.0),
                                                     FUTURES.Core.PhysicalQuantityList.ftGasCumulative, 1000.0, 1.0)
            End If
            WriteGasRateURandPredictionStartToDeclineModel()

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Validating event rather than LostFocus as it stops unnecessary event 
    ''' triggering when other transgressing controls control if not in consistent set
    ''' </summary>
    Private Sub OilRateAtDeclineStartTextBox_Validating(eventSender As Object, eventArgs As System.ComponentModel.CancelEventArgs) _
    Handles OilRateAtDeclineStartTextBox.Validating, GasRateAtDeclineStartTextBox.Validating, urOrDeclineRateTextBox.Validating,
        urOrDeclineGasRateTextBox.Validating, urOrDeclineCutTextBox.Validating, WcAtStartTextBox.Validating
        Try
            ' One handler serves the UR-or-decline and start-value boxes of the three decline
            ' curves, and the sender picks oil rate, oil cut or gas. The event is never
            ' cancelled, so focus always moves on.
            If eventSender Is OilRateAtDeclineStartTextBox OrElse eventSender Is urOrDeclineRateTextBox Then
                ' This handler stores nothing itself; it only reruns the Write routine for the
                ' curve that owns the sender.
                WriteOilRateURandPredictionStartToDeclineModel()
            ElseIf eventSender Is urOrDeclineCutTextBox OrElse eventSender Is WcAtStartTextBox Then
                WriteCutURandPredictionStartToDeclineModel()
            Else
                ' Reached for GasRateAtDeclineStartTextBox and urOrDeclineGasRateTextBox, the two
                ' senders not tested above.
                WriteGasRateURandPredictionStartToDeclineModel()
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Validating event rather than LostFocus as it stops unnecessary event 
    ''' triggering when other transgressing controls control if not in consistent set
    ''' </summary>
    Private Sub cumOilAtRateStartTextBox_Validating(eventSender As Object, eventArgs As EventArgs) _
    Handles plateauEnd_RateTextBox.Validating, cumOilAtRateStartTextBox.Validating
        Try
            If eventSender Is cumOilAtRateStartTextBox Then
                If cumOilAtRateStartTextBox.Text <> "" Then
                    DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.UsePlateau = True
                    ' Oil uses the liquid cumulative quantity with factors 1.0 and 1.0, where gas
                    ' uses 1000.0. The box value is still scaled by 1,000,000 first, so 0.8
                    ' becomes "800000".
                    DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.CumHydrocarbonAtPlateauStart =
                        ConvertFromGuiStringToFieldUnits(CStr(ftCDbl(cumOilAtRateStartTextBox.Text) * 1000000.0),
                                                         FUTURES.Core.PhysicalQuantityList.ftLiquidCumulative, 1.0, 1.0)
                Else
                    DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.UsePlateau = False
                End If
            Else
                DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel.CumHydrocarbonAtPlateauEnd =
                    ConvertFromGuiStringToFieldUnits(CStr(ftCDbl(plateauEnd_RateTextBox.Text) * 1000000.0),
                                                     FUTURES.Core.PhysicalQuantityList.ftLiquidCumulative, 1.0, 1.0)
            End If
            WriteOilRateURandPredictionStartToDeclineModel()
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Validating event rather than LostFocus as it stops unnecessary event 
    ''' triggering when other transgressing controls control if not in consistent set
    ''' </summary>
    Private Sub cumOilAtCutStartTextBox_Validating(eventSender As Object, eventArgs As EventArgs) _
    Handles cumOilAtCutStartTextBox.Validating, plateauEnd_CutTextBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' Same start/end split as the oil rate handler, applied to the cut model's plateau;
            ' unlike that handler, this one returns early during initialising or reading.
            With DataWellSegment.ProductionModel.OilWaterDeclineModel.CutModel
                If eventSender Is cumOilAtCutStartTextBox Then
                    If cumOilAtCutStartTextBox.Text <> "" Then
                        .UsePlateau = True
                        .CumHydrocarbonAtPlateauStart = _
                            ConvertFromGuiStringToFieldUnits(CStr(ftCDbl(cumOilAtCutStartTextBox.Text) * 1000000.0), _
                                FUTURES.Core.PhysicalQuantityList.ftLiquidCumulative, 1.0, 1.0)
                    Else
                        .UsePlateau = False
                    End If
                Else
                    .CumHydrocarbonAtPlateauEnd = _
                        ConvertFromGuiStringToFieldUnits(CStr(ftCDbl(plateauEnd_CutTextBox.Text) * 1000000.0), _
                                                         FUTURES.Core.PhysicalQuantityList.ftLiquidCumulative, 1.0, 1.0)
                End If
            End With
            WriteCutURandPredictionStartToDeclineModel()

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub SpectreTableRadioButton_CheckedChanged(sender As Object, e As EventArgs) _
        Handles AdjustableTableRadioButton.CheckedChanged, SpectreTableRadioButton.CheckedChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim RadioSender As RadioButton = CType(sender, RadioButton)
            ' CheckedChanged fires for the button losing its check as well as the one gaining it;
            ' acting only on the checked one changes the model once per switch.
            If RadioSender.Checked = False Then Exit Sub
            If RadioSender Is AdjustableTableRadioButton Then
                ' The adjustable button sets both SetIsAdjustable arguments True; the Spectre
                ' button, the only other sender, sets both False.
                DataWellSegment.ProductionModel.SetIsAdjustable(True, True)
            Else
                DataWellSegment.ProductionModel.SetIsAdjustable(False, False)
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub CutOffOptions_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) _
    Handles CutOffOption_Rate.CheckedChanged, CutOffOption_Cut.CheckedChanged, _
       NoCutOffsOption_Rate.CheckedChanged, NoCutOffsOption_Cut.CheckedChanged, _
       CutOffOption_GasRate.CheckedChanged, NoCutOffsOption_GasRate.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim RadioSender As RadioButton = CType(eventSender, RadioButton)
            ' Only the display is refreshed from the decline model; the model is not changed and
            ' no completion event is raised, neither here nor in the Catch.
            If RadioSender.Checked Then
                FillBoxesEtcFromFormDeclineModel()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the cut-off radio button that applies to the liquid and GOR trends: the rate one
    ''' when the liquid calculation is a rate decline with liquid trend, the cut one for the
    ''' cut-decline and independent-declines types.
    ''' </summary>
    Private Function CutOffOption_RelevantForLiquidAndGorTrends() As RadioButton
        If DataWellSegment.ProductionModel.OilWaterDeclineModel.LiquidCalculationType = FUTURES.Core.DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend Then
            CutOffOption_RelevantForLiquidAndGorTrends = CutOffOption_Rate
        Else
            CutOffOption_RelevantForLiquidAndGorTrends = CutOffOption_Cut
        End If
    End Function

    Private Sub LiquidCalculationRadioButtons_CheckedChanged(eventSender As Object, eventArgs As EventArgs) _
    Handles rateDeclineWithLiquidTrendRadioButton.CheckedChanged, twoDeclineCurvesRadioButton.CheckedChanged, _
        cutDeclineWithLiquidTrendRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim RadioSender As RadioButton = CType(eventSender, RadioButton)
            ' As with the other radio groups, the button being unchecked is ignored so the type is
            ' set once per switch.
            If RadioSender.Checked = False Then Exit Sub
            If eventSender Is cutDeclineWithLiquidTrendRadioButton Then
                DataWellSegment.ProductionModel.OilWaterDeclineModel.LiquidCalculationType = FUTURES.Core.DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend
            ElseIf eventSender Is rateDeclineWithLiquidTrendRadioButton Then
                DataWellSegment.ProductionModel.OilWaterDeclineModel.LiquidCalculationType = FUTURES.Core.DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
            Else
                ' twoDeclineCurvesRadioButton, the only sender not tested above, selects
                ' independent cut and rate declines.
                DataWellSegment.ProductionModel.OilWaterDeclineModel.LiquidCalculationType = FUTURES.Core.DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region

#Region "Set up Combo Boxes"

    Private Sub SetUpReservoirComboBox()
        ' Cleared first so repeated calls do not duplicate names. Items are reservoir names in the
        ' parent model's order, and the shown text is the segment's own reservoir.
        wf1_res.Items.Clear()
        For Each res As FUTURES.Core.Reservoir In MyModelEntity.ParentModel.Reservoirs
            wf1_res.Items.Add(res.Name)
        Next res
        wf1_res.Text = GUIWellSegment.ParentReservoir.Name
        ' The pressure-source option caption names the same reservoir, e.g. "from Reservoir (R1)".
        PResFromReservoirOption.Text = "from Reservoir (" & GUIWellSegment.ParentReservoir.Name & ")"
    End Sub

    Private Sub SetUpParentNodeComboBox()
        wf1_par.Items.Clear()
        Dim nod As FUTURES.Core.Node

        ' Unchecked limits choices to non-base nodes of the well's own network. Checked lists the
        ' non-base nodes of every network in the model, in network order, without removing
        ' repeated names.
        If otherNetworkCheck.CheckState = CheckState.Unchecked Then
            For Each nod In GUIWellSegment.ParentNetwork.Nodes
                If Not nod.NodeTypeIsBase Then wf1_par.Items.Add(nod.Name)
            Next nod
        Else
            For Each Net As FUTURES.Core.Network In MyModelEntity.ParentModel.Networks
                For Each nod In Net.Nodes
                    If Not nod.NodeTypeIsBase Then wf1_par.Items.Add(nod.Name)
                Next nod
            Next Net
        End If
        ' Set to the current parent node's name whether or not that name was added to the list
        ' above.
        wf1_par.Text = GUIWellSegment.ParentNode.Name

    End Sub


    Private Sub UpdateIncrementGroupLabel()
        ' Infill and Increment profiles get their own caption; any other profile type blanks it.
        Select Case GUIWellSegment.ProfileType
            Case FUTURES.Core.Well.ProfileTypes.Infill : IncrementGroupBox.Text = "Take acceleration from"
            Case FUTURES.Core.Well.ProfileTypes.Increment : IncrementGroupBox.Text = "Add incremental profile to"
            Case Else : IncrementGroupBox.Text = ""
        End Select
    End Sub

    Private Sub UpdateLabelsForNetworkType()
        ' Anything other than a production network is treated as injection. Within injection,
        ' water injection gets water headers and every other type gets gas headers.
        If GUIWellSegment.ParentNetwork.NetworkType = FUTURES.Core.NetworkTypeList.ftProduction Then 'production network
            PI_label.Text = "Productivity index"
            BhpLimitLabel.Text = "Minimum BHP"
            ThpConstraintGroupBox.Text = "Minimum THP"
            Frame5.Text = "Type of production model"
            Label21.Text = "For well using its own production table"
            If UnitsLabel.IsMetric Then
                ' Metric or field units only change the header strings. LiquidRate and GOR headers
                ' are set only for production networks and keep their earlier text otherwise.
                Xvals.HeaderText = "Cumulative Oil (MM sm³)"
                MainFluidRate.HeaderText = "Oil Rate (sm³/day)"
                LiquidRate.HeaderText = "Liquid Rate (sm³/day)"
                GOR.HeaderText = "GOR (ksm³/sm³)"
            Else
                Xvals.HeaderText = "Cumulative Oil (MM stb)"
                MainFluidRate.HeaderText = "Oil Rate (stb/day)"
                LiquidRate.HeaderText = "Liquid Rate (stb/day)"
                GOR.HeaderText = "GOR (kscf/stb)"
            End If
        Else 'injection network
            PI_label.Text = "Injectivity index"
            BhpLimitLabel.Text = "Maximum BHP"
            ThpConstraintGroupBox.Text = "Maximum THP"
            Frame5.Text = "Type of injection model"
            Label21.Text = "For well using its own injection table"
            If GUIWellSegment.ParentNetwork.NetworkType = FUTURES.Core.NetworkTypeList.ftWaterInjection Then
                If UnitsLabel.IsMetric Then
                    Xvals.HeaderText = "Cumulative Inj Water  (MM sm³)"
                    MainFluidRate.HeaderText = "Inj Water Rate (sm³/day)"
                Else
                    Xvals.HeaderText = "Cumulative Inj Water (MM stb)"
                    MainFluidRate.HeaderText = "Inj Water Rate (stb/day)"
                End If
            Else
                If UnitsLabel.IsMetric Then
                    Xvals.HeaderText = "Cumulative Inj Gas (Bsm³)"
                    MainFluidRate.HeaderText = "Inj Gas Rate (ksm³/day)"
                Else
                    Xvals.HeaderText = "Cumulative Inj Gas (Bscf)"
                    MainFluidRate.HeaderText = "Inj Gas Rate (kscf/day)"
                End If
            End If
        End If

        ' The join labels follow the production table's index variable, not the network type. Gas
        ' index variables use the gas volume unit, oil and injected water the liquid volume unit,
        ' and operating days the literal "Days".
        Select Case DataWellSegment.ProductionModel.Table.IndexVariable
            Case FUTURES.Core.TableIndexVariables.ftProdGas, _
                 FUTURES.Core.TableIndexVariables.ftInjectionGas
                JoinCumLabel.Text = "Cumulative gas"
                JoinTableCumUnitsLabel.Text = UnitsLabel.GasVolume
            Case FUTURES.Core.TableIndexVariables.ftOil
                JoinCumLabel.Text = "Cumulative oil"
                JoinTableCumUnitsLabel.Text = UnitsLabel.LiqVolume
            Case FUTURES.Core.TableIndexVariables.ftInjectionWater
                JoinCumLabel.Text = "Cumulative water"
                JoinTableCumUnitsLabel.Text = UnitsLabel.LiqVolume
            Case FUTURES.Core.TableIndexVariables.ftOperatingDays
                JoinCumLabel.Text = "Cum. operating days"
                JoinTableCumUnitsLabel.Text = "Days"
            Case Else
                ' An index variable outside these cases throws after the network captions are
                ' already set, so the history units label below is left unchanged and the
                ' exception goes to the caller.
                Throw New FUTURES.Core.FUTUREException(
                    String.Format("Unexpected type of table index variable - {0}. {1}",
                                   DataWellSegment.ProductionModel.Table.IndexVariable.ToString,
                                            "Please contact Evvezo - tel +44 00 0000 0000 or email support@vendor.example. ")
                    )
        End Select
        ' Keeps the history cumulative units identical to the table's, e.g. "Days" for an
        ' operating-days index.
        JoinHistoryCumUnitsLabel.Text = JoinTableCumUnitsLabel.Text
    End Sub

#End Region

#Region "Set with My Settings"

    Private Sub SetDeclineStartDisplayPreferencesFromMySettings()
        ' One application-wide core setting chooses whether decline inputs are entered as plateau
        ' values or as prediction-start values, and the oil and gas choices follow it together.
        If FUTURES.Core.FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
            EnterOnPlateauRadioButton.Checked = True
            EnterOnPlateauRadioButton_Gas.Checked = True
            WcStartOptionBox.Text = "Water-cut on plateau (fraction)"
            ' Rate captions append the chart unit from UnitsLabel as it is when this runs, so the
            ' same unit text appears on oil, gas and liquid rate boxes.
            OilRateStartOptionBox.Text = "Oil rate on plateau - " & UnitsLabel.LiqRateInChart
            GasRateStartOptionBox.Text = "Gas rate on plateau - " & UnitsLabel.GasRateInChart
            LiquidRateAtStartGroupBox.Text = "Liquid rate on plateau - " & UnitsLabel.LiqRateInChart
            CgrWgrAtStartGroupBox.Text = "Oil- and Water-Gas Ratios (OGR, WGR) on plateau"
            gorAtStartFrame.Text = "GOR on plateau"
        Else
            EnterPredictionStartRadioButton.Checked = True
            EnterPredictionStartRadioButton_Gas.Checked = True
            WcStartOptionBox.Text = "Water-cut at prediction start (fraction)"
            OilRateStartOptionBox.Text = "Oil rate at prediction start - " & UnitsLabel.LiqRateInChart
            GasRateStartOptionBox.Text = "Gas rate at prediction start - " & UnitsLabel.GasRateInChart
            LiquidRateAtStartGroupBox.Text = "Liquid rate at prediction start - " & UnitsLabel.LiqRateInChart
            CgrWgrAtStartGroupBox.Text = "Oil- and Water-Gas Ratios (OGR, WGR) at prediction start"
            gorAtStartFrame.Text = "GOR at prediction start"
        End If

        ' The liquid rate at UR caption is the same under both settings.
        LiquidRateAtEndGroupBox.Text = "Liquid rate at UR - " & UnitsLabel.LiqRateInChart
    End Sub

#End Region

End Class
