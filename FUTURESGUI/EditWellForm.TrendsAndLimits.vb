Option Strict On
Imports System.ComponentModel
Imports FUTURES.Core
Partial Friend Class EditWellForm
    Inherits EditRunEntityForm

    Private Sub CashFlowComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CashFlowComboBox.SelectedIndexChanged
        Try

            ' While either flag is True, the change is treated as coming from code filling the
            ' form, so nothing is written back to the well and no completion events are raised.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return

            ' The combo box text, not its selected index, is stored as the cash flow name on
            ' GUIWellSegment.
            GUIWellSegment.CashFlowName = CashFlowComboBox.Text

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ' Any failure is reported through ErrorsFromGUI and completion events are still raised
            ' through the exception-handling variant, so listeners are notified even when the edit
            ' did not go through; each handler below ends with this same pair of calls.
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves all six recipient radio buttons and maps whichever one is checked to a
    ''' Well.IncrementRecipients value on GUIWellSegment.
    ''' </summary>
    Private Sub IncrementRadioButtons_CheckedChanged(sender As Object, e As EventArgs) Handles IncrementToSingleWellRadioButton.CheckedChanged, IncrementToSameParentNodeAndSameReservoirRadioButton.CheckedChanged, IncrementToLowerWellsWithSameReservoirRadioButton.CheckedChanged, IncrementToNodeDirectWellsRadioButton.CheckedChanged, IncrementToNodeAllWellsRadioButton.CheckedChanged, IncrementToReservoirRadioButton.CheckedChanged
        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Return

            ' CheckedChanged fires for both buttons in a switch, once for the one being cleared
            ' and once for the one being set; returning on the cleared one means the mapping below
            ' runs once, for the new choice.
            If CType(sender, RadioButton).Checked = False Then Return

            ' These are independent Ifs, not ElseIf, so every line is tested; with one button
            ' checked only one assignment applies, and if more than one were checked the later
            ' lines would take precedence.
            If IncrementToReservoirRadioButton.Checked Then GUIWellSegment.IncrementRecipient = Well.IncrementRecipients.Reservoir
            If IncrementToNodeAllWellsRadioButton.Checked Then GUIWellSegment.IncrementRecipient = Well.IncrementRecipients.NodeAllLowerWells
            If IncrementToNodeDirectWellsRadioButton.Checked Then GUIWellSegment.IncrementRecipient = Well.IncrementRecipients.NodeDirectDescendentWells
            If IncrementToLowerWellsWithSameReservoirRadioButton.Checked Then GUIWellSegment.IncrementRecipient = Well.IncrementRecipients.NodeAllLowerWellsWithSameReservoir
            If IncrementToSameParentNodeAndSameReservoirRadioButton.Checked Then GUIWellSegment.IncrementRecipient = Well.IncrementRecipients.NodeDirectDescendentWellsWithSameReservoir
            If IncrementToSingleWellRadioButton.Checked Then GUIWellSegment.IncrementRecipient = Well.IncrementRecipients.IndividualWell

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the CheckedChanged handlers there is no initialisation guard, so the value is written
    ''' on every Validating event. Text that IsNumeric rejects, including an empty box, stores
    ''' Double.NaN as the THP limit, whereas the datum shifts below fall back to 0.
    ''' </summary>
    Private Sub ThpLimitTextBox_Validating(sender As Object, e As CancelEventArgs) Handles ThpLimitTextBox.Validating
        Try
            If IsNumeric(ThpLimitTextBox.Text) Then
                DataWellSegment.ThpLimit = ConvertFromGuiStringToFieldUnits(ThpLimitTextBox.Text, PhysicalQuantityList.ftPressure, 1, 1)
            Else
                DataWellSegment.ThpLimit = Double.NaN
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Same pressure conversion as the THP limit, but the BHP box writes to ManifoldPressureLimit;
    ''' non-numeric or empty text stores NaN.
    ''' </summary>
    Private Sub BhpLimitTextBox_Validating(sender As Object, e As CancelEventArgs) Handles BhpLimitTextBox.Validating
        Try
            If IsNumeric(BhpLimitTextBox.Text) Then
                DataWellSegment.ManifoldPressureLimit = ConvertFromGuiStringToFieldUnits(BhpLimitTextBox.Text, PhysicalQuantityList.ftPressure, 1, 1)
            Else
                DataWellSegment.ManifoldPressureLimit = Double.NaN
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


#Region "WellShift"
    ''' <summary>
    ''' Handles ReservoirToWellShiftTextBox whatever the method name says; the text is converted as
    ''' a pressure into ReservoirWellDatumShift, and non-numeric or empty text gives 0.0 rather than
    ''' NaN.
    ''' </summary>
    Private Sub PressureDatumShiftTextBox_Validating(sender As Object, e As CancelEventArgs) Handles ReservoirToWellShiftTextBox.Validating
        Try
            If IsNumeric(ReservoirToWellShiftTextBox.Text) Then
                DataWellSegment.ReservoirWellDatumShift = ConvertFromGuiStringToFieldUnits(ReservoirToWellShiftTextBox.Text, PhysicalQuantityList.ftPressure, 1, 1)
            Else
                DataWellSegment.ReservoirWellDatumShift = 0.0#
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Writes NodeToPipelineDatumShift from WellToTubingShiftTextBox with the same pressure
    ''' conversion; non-numeric text resets it to 0.0.
    ''' </summary>
    Private Sub WellToTubingShiftTextBox_Validating(sender As Object, e As CancelEventArgs) Handles WellToTubingShiftTextBox.Validating
        Try
            If IsNumeric(WellToTubingShiftTextBox.Text) Then
                DataWellSegment.NodeToPipelineDatumShift = ConvertFromGuiStringToFieldUnits(WellToTubingShiftTextBox.Text, PhysicalQuantityList.ftPressure, 1, 1)
            Else
                DataWellSegment.NodeToPipelineDatumShift = 0.0#
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
#End Region

#Region "Pulling back or 'trimming' on start date"

    ''' <summary>
    ''' The plateau pair and the prediction-start pair of buttons all set one flag in the shared
    ''' user settings rather than on the well; GorTextBox_Validating reads that flag to choose which
    ''' cumulative oil anchors the GOR start point, so this choice changes later trend edits.
    ''' </summary>
    Private Sub EnterRadioButtons_CheckedChanged(sender As Object, e As EventArgs) Handles EnterOnPlateauRadioButton.CheckedChanged, EnterOnPlateauRadioButton_Gas.CheckedChanged, EnterPredictionStartRadioButton.CheckedChanged, EnterPredictionStartRadioButton_Gas.CheckedChanged
        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            If CType(sender, RadioButton).Checked = False Then Return

            ' Either plateau button sets the flag True; any other sender, meaning either
            ' prediction-start button, sets it False. Example: checking
            ' EnterPredictionStartRadioButton_Gas stores False.
            If sender Is EnterOnPlateauRadioButton Or sender Is EnterOnPlateauRadioButton_Gas Then frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart = True _
            Else frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart = False

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub


#End Region

#Region "Table Lookup"
    ''' <summary>
    ''' The checked button picks the index variable for the table lookup; only the newly checked
    ''' button gets past the guard below.
    ''' </summary>
    Private Sub TableLookupOptions_CheckedChanged(sender As Object, e As EventArgs) Handles TableLookupByOilOption.CheckedChanged, TableLookupByInjectionWater.CheckedChanged, TableLookupByInjectionGas.CheckedChanged, TableLookupByOpDaysOption.CheckedChanged, TableLookupByGasOption.CheckedChanged
        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            If CType(sender, RadioButton).Checked = False Then Return

            ' The chain tests gas, operating days, injected gas and injected water in turn, and
            ' any other sender, which leaves TableLookupByOilOption, falls through to ftOil.
            If sender Is TableLookupByGasOption Then DataWellSegment.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftProdGas) _
            Else If sender Is TableLookupByOpDaysOption Then DataWellSegment.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftOperatingDays) _
            Else If sender Is TableLookupByInjectionGas Then DataWellSegment.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftInjectionGas) _
            Else If sender Is TableLookupByInjectionWater Then DataWellSegment.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftInjectionWater) _
            Else DataWellSegment.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftOil)

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' There is no IsNumeric check here: the text goes straight to the conversion as a liquid rate,
    ''' and if that throws, the catch reports it and AbandonmentOilRate keeps its earlier value
    ''' because the assignment never happens.
    ''' </summary>
    Private Sub AbandonmentOilRateTextBox_Validating(sender As Object, e As CancelEventArgs) Handles AbandonmentOilRateTextBox.Validating
        Try
            DataWellSegment.TopChoke.AbandonmentOilRate = ConvertFromGuiStringToFieldUnits(AbandonmentOilRateTextBox.Text, PhysicalQuantityList.ftLiquidRate, 1, 1)

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    ''' <summary>
    ''' Converted as a gas rate, passing 1000 as the third argument where the oil box passes 1; like
    ''' the oil box there is no numeric pre-check.
    ''' </summary>
    Private Sub AbandonmentGasRateTextBox_Validating(sender As Object, e As CancelEventArgs) Handles AbandonmentGasRateTextBox.Validating
        Try
            DataWellSegment.TopChoke.AbandonmentGasRate = ConvertFromGuiStringToFieldUnits(AbandonmentGasRateTextBox.Text, PhysicalQuantityList.ftGasRate, 1000, 1)

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    ''' <summary>
    ''' One handler for the three profile-type buttons; the cleared button's event is ignored as in
    ''' the other radio groups.
    ''' </summary>
    Private Sub ProfileType_Simple_RadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles ProfileType_Simple_RadioButton.CheckedChanged, ProfileType_Infill_RadioButton.CheckedChanged, ProfileType_Increment_RadioButton.CheckedChanged
        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            If CType(sender, RadioButton).Checked = False Then Return

            ' Simple is always accepted. Infill and Increment are refused with an
            ' ApplicationException when HistoricalProductionExistsAtRunStart is True; the throw
            ' comes before ProfileType is assigned, so the segment keeps its previous type and
            ' ErrorsFromGUI shows the message. Example: clicking Infill on a well with history
            ' leaves ProfileType unchanged.
            If sender Is ProfileType_Simple_RadioButton Then GUIWellSegment.ProfileType = Well.ProfileTypes.Simple _
            Else If GUIWellSegment.HistoricalProductionExistsAtRunStart Then Throw New ApplicationException("This well has historical production or injection, so it cannot have an incremental or infill profile") _
            Else If sender Is ProfileType_Infill_RadioButton Then GUIWellSegment.ProfileType = Well.ProfileTypes.Infill _
            Else GUIWellSegment.ProfileType = Well.ProfileTypes.Increment

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    Private Sub CalculateThpCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CalculateThpCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            ' This is a check box, not a radio group, so both states are handled: checked selects
            ' VfpTable pressure calculation, cleared selects None.
            If CalculateThpCheckBox.Checked Then DataWellSegment.PressureCalcType = NodeProperties.PressureCalcTypes.VfpTable Else DataWellSegment.PressureCalcType = NodeProperties.PressureCalcTypes.None

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#Region "Liquid and GOR Trends"
    ''' <summary>
    ''' Shared by both GOR boxes. Every time either box is validated, the whole GOR trend is rebuilt
    ''' from two points, (cumulative oil at start, GOR at start) and (UR after decline, GOR at end),
    ''' so editing one box also re-reads the other.
    ''' </summary>
    Private Sub GorTextBox_Validating(sender As Object, e As CancelEventArgs) Handles gorAtStartTextBox.Validating, gorAtEndTextBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            Dim cumOilAtStart, GorAtStart, URAfterDecline, gorAtend As Double

            Dim decline As DeclineModel_OilWater = DataWellSegment.ProductionModel.OilWaterDeclineModel
            ' When the GOR start is user specified, the start point comes from the form. Its
            ' cumulative oil is either the plateau-end cum from the primary decline or the well's
            ' cum oil at prediction start, chosen by the flag that
            ' EnterRadioButtons_CheckedChanged sets, and its GOR is the start box's text.
            ' Otherwise both coordinates come from the decline model and the start box is not
            ' read.
            If decline.GorStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
                If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                    cumOilAtStart = decline.PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd

                Else
                    cumOilAtStart = GUIWellSegment.CumOilAtPredStart
                End If
                GorAtStart = ConvertFromGuiStringToFieldUnits(gorAtStartTextBox.Text, PhysicalQuantityList.ftGOR, 1, 1)
            Else
                cumOilAtStart = decline.CumOilAtPointThatGorStartHonours
                GorAtStart = decline.GorAtPointThatPredictionStartHonours
            End If

            ' The end GOR is always taken from the end box, whichever box raised the event.
            gorAtend = ConvertFromGuiStringToFieldUnits(gorAtEndTextBox.Text, PhysicalQuantityList.ftGOR, 1, 1)

            ' The end point's cumulative is the primary decline's UR, with its cut-off applied
            ' when CutOffOption_RelevantForLiquidAndGorTrends is checked and the technical UR
            ' otherwise.
            If CutOffOption_RelevantForLiquidAndGorTrends.Checked = True Then
                URAfterDecline = decline.PrimaryDeclineModel.URwithCutOff(decline.PrimaryDeclineModel.CutOff)
            Else
                URAfterDecline = decline.PrimaryDeclineModel.TechnicalUR
            End If
            Dim subsidaryTrendAction As DeclineModel.SubsidiaryTrendActionOnNegativeValues
            ' If gor at start is calculated (by end of plateau) then will not have a negative value. If gor end calc then gor value will be -ve at former plateau end if decline after 
            '    if decline after pred start
            If decline.GorStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified And sender Is gorAtEndTextBox Then subsidaryTrendAction = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint Else subsidaryTrendAction = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
            ' HonourSecondPoint is passed only when the start is user specified and the end box
            ' raised the event; every other case passes HonourFirstPoint. Example: with a
            ' user-specified start, editing the end box gives HonourSecondPoint, while editing the
            ' start box gives HonourFirstPoint.
            decline.SetGorTrendFromTwoPoints(cumOilAtStart, GorAtStart, URAfterDecline, gorAtend, subsidaryTrendAction)

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    ''' <summary>
    ''' Gas counterpart of GorTextBox_Validating for the condensate-gas ratio; it works on the gas
    ''' decline model and cumulative produced gas instead of oil, with the same two-point rebuild on
    ''' every edit.
    ''' </summary>
    Private Sub CgrTextBox_Validating(sender As Object, e As CancelEventArgs) Handles CgrAtStartTextBox.Validating, CgrAtEndTextBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            Dim cumGasAtStart, CgrAtStart, URAfterDecline, cgrAtend As Double

            Dim decline As DeclineModel_Gas = DataWellSegment.ProductionModel.GasDeclineModel
            If decline.CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
                If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                    cumGasAtStart = decline.CumHydrocarbonAtPlateauEnd
                Else
                    ' Produced gas at prediction start excludes lift gas. Example: a cumulative
                    ' total of 500 with 120 of lift gas gives a start cumulative of 380.
                    cumGasAtStart = GUIWellSegment.CumTotalGasAtPredStart - GUIWellSegment.CumLiftGasAtPredStart
                End If
                CgrAtStart = ConvertFromGuiStringToFieldUnits(CgrAtStartTextBox.Text, PhysicalQuantityList.ftCGR, 0.001, 0.001)
            Else
                cumGasAtStart = decline.CumProdGasAtPointThatCgrWgrStartHonours
                CgrAtStart = decline.CgrAtPointThatPredictionStartHonours
            End If

            cgrAtend = ConvertFromGuiStringToFieldUnits(CgrAtEndTextBox.Text, PhysicalQuantityList.ftCGR, 0.001, 0.001)

            ' The test here is on NoCutOffsOption_GasRate, so the branches run the other way round
            ' from the GOR handler: checked gives the technical UR, and cleared applies the gas
            ' decline's cut-off.
            If NoCutOffsOption_GasRate.Checked = True Then
                URAfterDecline = decline.TechnicalUR
            Else
                URAfterDecline = decline.URwithCutOff(decline.CutOff)
            End If
            Dim subsidaryTrendAction As DeclineModel.SubsidiaryTrendActionOnNegativeValues
            ' If gor at start is calculated (by end of plateau) then will not have a negative value. If gor end calc then gor value will be -ve at former plateau end if decline after 
            '    if decline after pred start
            If decline.CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified And sender Is CgrAtEndTextBox Then subsidaryTrendAction = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint Else subsidaryTrendAction = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
            ' Same point-selection rule as for GOR: HonourSecondPoint only when the CGR/WGR start
            ' is user specified and CgrAtEndTextBox raised the event.
            decline.SetCgrTrendFromTwoPoints(cumGasAtStart, CgrAtStart, URAfterDecline, cgrAtend, subsidaryTrendAction)

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as CgrTextBox_Validating but for the water-gas ratio. The start option tested is
    ''' the same CgrWgrStartOption, so one setting decides for both ratios whether the start point
    ''' comes from the form, and both boxes are converted with the ftCGR quantity.
    ''' </summary>
    Private Sub WgrTextBox_Validating(sender As Object, e As CancelEventArgs) Handles WgrAtStartTextBox.Validating, WgrAtEndTextBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            Dim cumGasAtStart, WgrAtStart, URAfterDecline, wgrAtend As Double

            Dim decline As DeclineModel_Gas = DataWellSegment.ProductionModel.GasDeclineModel
            If decline.CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
                If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                    cumGasAtStart = decline.CumHydrocarbonAtPlateauEnd
                Else
                    cumGasAtStart = GUIWellSegment.CumTotalGasAtPredStart - GUIWellSegment.CumLiftGasAtPredStart
                End If
                WgrAtStart = ConvertFromGuiStringToFieldUnits(WgrAtStartTextBox.Text, PhysicalQuantityList.ftCGR, 0.001, 0.001)
            Else
                cumGasAtStart = decline.CumProdGasAtPointThatCgrWgrStartHonours
                WgrAtStart = decline.WgrAtPointThatPredictionStartHonours
            End If

            wgrAtend = ConvertFromGuiStringToFieldUnits(WgrAtEndTextBox.Text, PhysicalQuantityList.ftCGR, 0.001, 0.001)

            If NoCutOffsOption_GasRate.Checked = True Then
                URAfterDecline = decline.TechnicalUR
            Else
                URAfterDecline = decline.URwithCutOff(decline.CutOff)
            End If
            Dim subsidiaryTrendAction As DeclineModel.SubsidiaryTrendActionOnNegativeValues
            ' If gor at start is calculated (by end of plateau) then will not have a negative value. If gor end calc then gor value will be -ve at former plateau end if decline after 
            '    if decline after pred start
            If decline.CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified And sender Is WgrAtEndTextBox Then subsidiaryTrendAction = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint Else subsidiaryTrendAction = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
            ' The WGR trend is stored through SetWgrTrendFromTwoPoints, separately from the CGR
            ' trend, even though both build their start point from the same cumulative produced
            ' gas.
            decline.SetWgrTrendFromTwoPoints(cumGasAtStart, WgrAtStart, URAfterDecline, wgrAtend, subsidiaryTrendAction)

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region

    Private Sub wellCountTextBox_Validating(sender As Object, e As CancelEventArgs) Handles wellCountTextBox.Validating
        Try
            ' Non-numeric or empty text is skipped, leaving WellCountContribution at its earlier
            ' value, yet completion events below are still raised.
            If IsNumeric(wellCountTextBox.Text) Then
                DataWellSegment.WellCountContribution = FUTURES.Core.Utilities.CDbl_Bounded(wellCountTextBox.Text, 0)
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#Region "Incremental Options"
    Private Sub IncrementToSingleWellComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles IncrementToSingleWellComboBox.SelectedIndexChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return

            ' The combo text is resolved to a well segment through the parent model's
            ' WellSegmentFoundFromName, and that object, not the name, is stored as
            ' SingleWellForIncAcc.
            GUIWellSegment.SingleWellForIncAcc = GUIWellSegment.ParentModel.WellSegmentFoundFromName(IncrementToSingleWellComboBox.Text, True)

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Shared by the history and table join pickers. A date is stored only when the production
    ''' model is a table that is not adjustable and whose join option is SpecifyPoints; in every
    ''' other case nothing changes, but completion events still fire.
    ''' </summary>
    Private Sub JoinTableDateTimePicker_Validating(sender As Object, e As EventArgs) Handles JoinHistoryDateTimePicker.Validating, JoinTableDateTimePicker.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            ' Could disable these due to some status change. However,  messing with this repeatedly means can set join date to be later than maxEndDate, so check
            Dim dateTimePicker As DateTimePicker = DirectCast(sender, DateTimePicker)
            With DataWellSegment.ProductionModel
                If (.ProductionModelType = ProductionModel.ProductionModelTypes.Table) AndAlso Not .TableIsAdjustable Then
                    With .TableFromProfile

                        ' must add 1 sec so that only data with dates > join date are read from table - have used price and tarif ~than date>joinDate in lookups
                        If .JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints Then

                            ' Example: a picked time of midnight is stored as 00:00:01. The table
                            ' picker sets JoinTableDate, and any other sender, meaning the history
                            ' picker, sets JoinHistDate.
                            Dim newDate = dateTimePicker.Value.AddSeconds(1)
                            If sender Is JoinTableDateTimePicker Then .JoinTableDate = newDate Else .JoinHistDate = newDate
                        End If
                    End With
                End If
            End With

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


#Region "UDFs"
    ''' <summary>
    ''' Four weight boxes share this handler and there is no initialisation guard. Liquids are
    ''' converted with the model's liquid-weight quantity and a factor of 1, and gases with the
    ''' gas-weight quantity and convFac.
    ''' </summary>
    Private Sub UdfWeightTextBox_Validating(sender As Object, e As CancelEventArgs) Handles UdfOilWeightTextBox.Validating, UdfWaterWeightTextBox.Validating, UdfLiftGasWeightTextBox.Validating, UdfPGasWeightTextBox.Validating
        Try
            ' convFac is the reciprocal of the parent model's gas-weight multiplier, so a
            ' multiplier of 4 gives 0.25. It is computed for every sender, including the liquid
            ' boxes that do not use it, and with Double division a zero multiplier yields infinity
            ' rather than an exception.
            Dim convFac As Double = 1 / GUIWellSegment.ParentModel.UdfGasWeightFieldToMetricConversionMultiplier
            If sender Is UdfOilWeightTextBox Then
                DataWellSegment.UdfOilWeight = ConvertFromGuiStringToFieldUnits(UdfOilWeightTextBox.Text, GUIWellSegment.ParentModel.UdfLiquidWeightPhysicalQuantity, 1, 1)
            ElseIf sender Is UdfWaterWeightTextBox Then
                DataWellSegment.UdfWaterWeight = ConvertFromGuiStringToFieldUnits(UdfWaterWeightTextBox.Text, GUIWellSegment.ParentModel.UdfLiquidWeightPhysicalQuantity, 1, 1)
            ElseIf sender Is UdfPGasWeightTextBox Then
                DataWellSegment.UdfProdGasWeight = ConvertFromGuiStringToFieldUnits(UdfPGasWeightTextBox.Text, GUIWellSegment.ParentModel.UdfGasWeightPhysicalQuantity, convFac, 1)
            ElseIf sender Is UdfLiftGasWeightTextBox Then
                DataWellSegment.UdfLiftGasWeight = ConvertFromGuiStringToFieldUnits(UdfLiftGasWeightTextBox.Text, GUIWellSegment.ParentModel.UdfGasWeightPhysicalQuantity, convFac, 1)
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
#End Region

    Private Sub InflowRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles LinearInflowRadioButton.CheckedChanged, GppRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Return
            If CType(sender, RadioButton).Checked = False Then Return

            ' LinearInflowRadioButton selects the Linear inflow equation and any other sender, the
            ' GPP button, selects GasPseudoPressure; the cleared button's event has already been
            ' skipped above.
            If sender Is LinearInflowRadioButton Then DataWellSegment.InflowEquation = WellProperties.InflowEquationTypes.Linear _
            Else DataWellSegment.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

End Class
