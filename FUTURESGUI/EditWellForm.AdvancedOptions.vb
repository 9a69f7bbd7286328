' Handlers for the advanced-options controls of the well edit form, copying each control's value
' into the well segment, its production and decline models, its parent model, or application-wide
' settings. Most follow one sequence: leave early while the form is initialising or loading from
' the entity, write the value, then raise the entity's user-action completion events. Failures are
' reported through Utilities.ErrorsFromGUI and, in most handlers, followed by the
' exception-handling variant of the completion events. A nested helper snapshots the liquid-rate
' and GOR trend texts and can put them back, re-running their validation so the model follows the
' restored text.
Option Strict On

Imports FUTURES.Core

Partial Friend Class EditWellForm
    Inherits EditRunEntityForm

#Region "Fast well methods"

    Private Sub Gpp_TextBoxes_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Gpp_F_TextBox.Validating, Gpp_A_TextBox.Validating

        Try
            ' Skipping while m_Initialising or m_ReadingFormDataFromEntity is set stops text
            ' written by the form itself from being fed back into the segment as a user edit.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' One handler serves both boxes, so sender picks which coefficient to write; any other
            ' sender falls to the F branch.
            If sender Is Gpp_A_TextBox Then
                DataWellSegment.GPP_A = ConvertFromGuiStringToFieldUnits(Gpp_A_TextBox.Text, PhysicalQuantityList.ftGpp_A, 1.0, 1.0)
            Else
                DataWellSegment.GPP_F = ConvertFromGuiStringToFieldUnits(Gpp_F_TextBox.Text, PhysicalQuantityList.ftGpp_F, 1.0, 1.0)
            End If

            ' Raised only after the value is stored, so listeners see the updated coefficient.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' The liquid trend is rebuilt from two points, each a cumulative and a rate, plus a technical
    ''' UR and an end rate. Either box can trigger it, and both boxes are read each time.
    ''' </summary>
    Private Sub LiquidRateTrendTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles LiquidRateAtEndTextBox.Validating, LiquidRateAtStartTextBox.Validating

        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' The oil-water decline model is fetched once and used for reading the start point,
            ' reading the UR and setting the trend.
            Dim TempLdm = DataWellSegment.ProductionModel.OilWaterDeclineModel

            Dim LiquidStartCum, LiquidStartRate, LiquidEndRate As Double

            ' When the start is user-specified, the start point comes from the form and the user
            ' settings. Otherwise both start values are taken from the point the decline model
            ' already honours, and the start box text is ignored.
            If TempLdm.LiquidRateStartOption(TempLdm.m_DefaultOptionWhenSettingRatesToHonourPredStartOption) = ParameterSpecification.UserSpecified Then
                ' A user setting picks the start cumulative: the primary decline's cumulative at
                ' plateau end, or the segment's cumulative oil at prediction start.
                If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                    LiquidStartCum = TempLdm.PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd
                Else
                    LiquidStartCum = GUIWellSegment.CumOilAtPredStart
                End If

                ' The box text is converted to field units, then divided by the
                ' operating-day-to-chart factor. For example, 900 in the box with a factor of 0.9
                ' gives a start rate of 1000.
                LiquidStartRate = ConvertFromGuiStringToFieldUnits(Me.LiquidRateAtStartTextBox.Text, Core.PhysicalQuantityList.ftLiquidRate) / DataWellSegment.ProductionModel.FactorToConvertFromOperatingDayRateToChartRate
            Else
                LiquidStartCum = TempLdm.CumOilAtPointThatLiquidStartHonours
                LiquidStartRate = TempLdm.LiquidRateAtPointThatLiquidRateStartHonours
            End If

            ' The end rate goes through the same conversion and division as the start rate, so
            ' both points are on the same basis.
            LiquidEndRate = ConvertFromGuiStringToFieldUnits(Me.LiquidRateAtEndTextBox.Text, Core.PhysicalQuantityList.ftLiquidRate) / DataWellSegment.ProductionModel.FactorToConvertFromOperatingDayRateToChartRate

            Dim LiquidTechnicalUr As Double
            ' With the cut-off option ticked, the UR is the primary decline's UR at its own
            ' cut-off; otherwise it is the technical UR.
            If CutOffOption_RelevantForLiquidAndGorTrends.Checked Then
                LiquidTechnicalUr = TempLdm.PrimaryDeclineModel.URwithCutOff(TempLdm.PrimaryDeclineModel.CutOff)
            Else
                LiquidTechnicalUr = TempLdm.PrimaryDeclineModel.TechnicalUR
            End If


            Dim UserActionOnNegativeValuesOption As DeclineModel.SubsidiaryTrendActionOnNegativeValues
            ' HonourSecondPoint is chosen only when the start is user-specified and the edit came
            ' from the end box. Every other case, including a Nothing sender as passed by
            ' RestoreValues, uses HonourFirstPoint.
            If TempLdm.LiquidRateStartOption(TempLdm.m_DefaultOptionWhenSettingRatesToHonourPredStartOption) = ParameterSpecification.UserSpecified And sender Is LiquidRateAtEndTextBox Then
                UserActionOnNegativeValuesOption = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
            Else
                UserActionOnNegativeValuesOption = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
            End If



            ' All four values are handed over together, along with the rule for resolving negative
            ' values.
            TempLdm.SetLiquidRateTrendFromTwoPoints(LiquidStartCum, LiquidStartRate, LiquidTechnicalUr, LiquidEndRate,
                       UserActionOnNegativeValuesOption)

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "")
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region


#Region "Advanced options"

    ''' <summary>
    ''' The flag is written to the GUI segment rather than the data segment.
    ''' </summary>
    Private Sub FprDataCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles FprDataCheckBox.CheckedChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            GUIWellSegment.ReportFlowPressureRelationFlag = FprDataCheckBox.Checked


            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Runs without the initialising guard, because a click is always a user action.
    ''' </summary>
    Private Sub tubingNameBrowseButton_Click(sender As Object, e As System.EventArgs) Handles tubingNameBrowseButton.Click

        Try
            ' The open dialog writes the chosen pipeline's long name into tubingNameTextBox,
            ' starting from the model database's address.
            FileUtilities.ShowOpenRunDialog(tubingNameTextBox, MyModelEntity.ParentModel.Database.Address, FUTUREDatabase.RecentFolderTypes.OpenPipeline, EvvezoBrowser.TypesToOpen.Pipelines, False)
            ' The pipeline is created from whatever text is in the box after the dialog returns.
            DataWellSegment.CreatePipelineFromLongName(tubingNameTextBox.Text)

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    ''' <summary>
    ''' Opens a curb table editor for the parent model, limited to this segment's curbs. No
    ''' completion events are raised here.
    ''' </summary>
    Private Sub ShowCurbsButton_Click(sender As Object, e As System.EventArgs) Handles ShowCurbsButton.Click

        Try
            Dim DefaultCurbEditForm As New TableEditCurbForm(
                MyModelEntity.ParentModel)

            ' The callback makes every curb added in the table target this segment.
            DefaultCurbEditForm.SetInitialParametersForAddedEntity = AddressOf SetNodeToModifyToThisNode

            ' The editor's collection is cleared first so that only this segment's curbs are
            ' listed.
            DefaultCurbEditForm.EntitiesCollection.Clear()
            Dim AllCurbs = GUIWellSegment.GetAllCurbs
            DefaultCurbEditForm.EntitiesCollection.AddRange(AllCurbs)
            ' Making the target-entity column read-only keeps the existing rows tied to this
            ' segment.
            DefaultCurbEditForm.DGVEditTable.Columns("EntityForModificationName").ReadOnly = True

            ' The dialog is modal and owned by the main window; the form is closed and disposed
            ' once it returns.
            DefaultCurbEditForm.ShowDialog(frmMainV2.Instance)
            DefaultCurbEditForm.Close()
            DefaultCurbEditForm.Dispose()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Callback for rows added in the curb editor. CType throws if the new entity is not a
    ''' Modification.
    ''' </summary>
    Private Sub SetNodeToModifyToThisNode(ByVal newEntity As EntityInModel)
        Dim NewModif = CType(newEntity, Modification)
        NewModif.EntityForModification = GUIWellSegment
    End Sub


#End Region


#Region "Decline options"


    ''' <summary>
    ''' The decline-rate-or-UR choice is stored on the parent model, not on this segment.
    ''' </summary>
    Private Sub EnterUrOrDeclineRateRadioButton_CheckedChanged(sender As Object, e As System.EventArgs) Handles EnterDeclineRateRadioButton.CheckedChanged, EnterUrRadioButton.CheckedChanged

        Try
            If (m_Initialising = True) Or (m_ReadingFormDataFromEntity = True) Then Exit Sub

            Dim TempRb As RadioButton = CType(sender, RadioButton)

            ' CheckedChanged fires for the button being cleared as well as the one being set;
            ' ignoring the cleared one writes the flag once per switch.
            If TempRb.Checked = False Then Exit Sub

            If sender Is EnterDeclineRateRadioButton Then
                GUIWellSegment.ParentModel.UserInputsDeclineRateNotUR = True
            Else
                GUIWellSegment.ParentModel.UserInputsDeclineRateNotUR = False
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    'Put decline rate-or-ur radio buttons in correct place according to whether oil or gas.
    Private Sub _SSTab1_DeclineTabPage3_Enter(sender As Object, e As System.EventArgs) Handles _SSTab1_OilDeclineTabPage.Enter, _SSTab1_GasTabPage.Enter

        Try
            ' Its top is lined up with that tab's initial-options group box, and Controls.Add
            ' moves it from its previous parent onto the entered page.
            If sender Is _SSTab1_GasTabPage Then
                DeclineRateOrUrGroupBox.Top = InitialOptionsGroupBox_Gas.Top
                _SSTab1_GasTabPage.Controls.Add(DeclineRateOrUrGroupBox)
            Else
                DeclineRateOrUrGroupBox.Top = InitialOptionsGroupBox.Top
                _SSTab1_OilDeclineTabPage.Controls.Add(DeclineRateOrUrGroupBox)
            End If

        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DeclineFitComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DeclineFitComboBox.SelectedIndexChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' The option is matched on the visible item text. Any text not listed, including an
            ' empty one, selects user-specified parameters, so renaming a combo item changes which
            ' option is stored.
            Select Case DeclineFitComboBox.Text
                Case "Autofit declines to historical data"
                    DataWellSegment.ProductionModel.DeclineFitOption = ProductionModel.DeclineFitOptions.AutoFitHistoricalData
                Case "Autofit declines to welltest data"
                    DataWellSegment.ProductionModel.DeclineFitOption = ProductionModel.DeclineFitOptions.AutoFitWellTestData
                Case Else
                    DataWellSegment.ProductionModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters
            End Select

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region

#Region "Inflow parameter calculations"

    ''' <summary>
    ''' Both calculate buttons open the same calculator for the data segment.
    ''' </summary>
    Private Sub CalculateInflowParametersButton_Click(sender As Object, e As System.EventArgs) Handles CalculateInflowParametersButton.Click, CalculateLinearInflowParametersButton.Click

        Dim TempCform As CalculateInflowPerformanceParameters = Nothing

        Try
            TempCform = New CalculateInflowPerformanceParameters(DataWellSegment)

            Dim DialogResult = TempCform.ShowDialog()

            ' The segment changes only when the dialog returns OK and the calculator reports a
            ' successful conversion; any other outcome leaves it as it was.
            If DialogResult = System.Windows.Forms.DialogResult.OK Then
                If TempCform.ConversionSuccessful = True Then
                    ' The rate multiplier is reset to 1.0 so the newly calculated parameters are
                    ' used as they are.
                    DataWellSegment.RateMultiplier = 1.0
                    ' Gas pseudo-pressure inflow takes the two GPP coefficients; every other
                    ' inflow equation takes the fluid PI as the initial liquid PI.
                    Select Case DataWellSegment.InflowEquation
                        Case WellProperties.InflowEquationTypes.GasPseudoPressure
                            DataWellSegment.GPP_A = TempCform.GPP_A
                            DataWellSegment.GPP_F = TempCform.GPP_F
                        Case Else
                            DataWellSegment.InitialLiquidPI = TempCform.FluidPI
                    End Select

                    MyModelEntity.RaiseUserActionCompletionEvents(Me)
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        Finally
            ' Disposed in Finally so the calculator is released on the error path too; it is still
            ' Nothing if its constructor threw.
            If TempCform IsNot Nothing Then TempCform.Dispose()
        End Try

    End Sub

#End Region

#Region "Setting manual control of model"

    ''' <summary>
    ''' Rejects the change with a message for non-Simple profiles, or when the model forces
    ''' production-model rates. Otherwise it sets whether primary control comes from
    ''' production-model rates.
    ''' </summary>
    Private Sub PrimaryControlRadioButtons_CheckedChanged(sender As Object, e As System.EventArgs) Handles PrimaryControlByPressuresRadioButton.CheckedChanged, PrimaryControlByRatesRadioButton.CheckedChanged

        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim TempRb As RadioButton = CType(sender, RadioButton)

            If TempRb.Checked = False Then Exit Sub

            ' The profile-type check comes before the model setting, so for a non-Simple well the
            ' user only sees the infill/incremental message.
            If GUIWellSegment.ProfileType <> Well.ProfileTypes.Simple Then
                EvvezoTaskDialog.EvvezoMsgBox("The primary control on infill or incremental wells needs always to be 'Rates from Production Model'",
                                                MsgBoxStyle.Information, "Evvezo FUTURES")
            Else
                If MyModelEntity.ParentModel.PrimaryWellControlIsAlwaysProdModelRates Then
                    EvvezoTaskDialog.EvvezoMsgBox("The primary control on wells is currently fixed, in Model settings, to be always 'Rates from Production Model'",
                                                MsgBoxStyle.Information, "Evvezo FUTURES")
                Else
                    If sender Is PrimaryControlByRatesRadioButton Then
                        DataWellSegment.PrimaryControlIsProdModelRates = True
                    Else
                        DataWellSegment.PrimaryControlIsProdModelRates = False
                    End If
                End If

            End If

            ' Raised in all three branches, including the two that only show a message.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

#End Region

#Region "Options on loading and viewing"

    ''' <summary>
    ''' The auto-scale flag is application-wide, not per well, and no completion events are raised
    ''' for it.
    ''' </summary>
    Private Sub AutoScaleOnWellChangeCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AutoScaleOnWellChangeCheckBox.CheckedChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            FUTURES.Core.FUTUREApplication.Instance.AutoScaleDeclineChartsOnChangeOfWell = AutoScaleOnWellChangeCheckBox.Checked

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region

#Region "Scheduling Activities"

    Private Sub ActivityGroupLagTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ActivityGroupLagTextBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' Non-numeric or empty text stores 0.0. For example, "2.5" stores 2.5, while "abc"
            ' stores 0.0.
            If IsNumeric(ActivityGroupLagTextBox.Text) Then
                DataWellSegment.CompletionLag = CDbl(ActivityGroupLagTextBox.Text)
            Else
                DataWellSegment.CompletionLag = 0.0
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region

#Region "Pipeline Pressure in Mass Balance"

    ''' <summary>
    ''' Three buttons share one handler; only the checked one goes on to set the local reservoir
    ''' pressure source.
    ''' </summary>
    Private Sub PResOption_CheckedChanged(sender As Object, e As System.EventArgs) Handles PResFromTHPOption.CheckedChanged, PResFromBHPOption.CheckedChanged, PResFromReservoirOption.CheckedChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim TempRb As RadioButton = CType(sender, RadioButton)

            If TempRb.Checked = False Then Exit Sub
            ' The three Ifs compare TempRb by identity, so exactly one of them can match a given
            ' sender.
            If TempRb Is PResFromReservoirOption Then DataWellSegment.LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromReservoir
            If TempRb Is PResFromBHPOption Then DataWellSegment.LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromWellTableBhp
            If TempRb Is PResFromTHPOption Then DataWellSegment.LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromWellTableThp

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

#End Region

#Region "Scenarios"

    Private Sub SwapCurvesWithScenarioCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SwapCurvesWithScenarioCheckBox.CheckedChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            FUTURES.Core.FUTUREApplication.Instance.SwapDeclineCurvesWithScenarioChange = SwapCurvesWithScenarioCheckBox.Checked

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region "Join hist to prediction"

    Private Sub SetJoinHistToPredStartButton_Click(sender As Object, e As EventArgs) Handles SetJoinHistToPredStartButton.Click

        Try
            With DataWellSegment.ProductionModel.TableFromProfile
                .JoinHistoricalCumulative = .GetHistCumAtPredStart
            End With

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region

#Region "TGLR constraints"

    Private Sub MinTglrUserSpecifiedRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles MinTglrFromWellTestRadioButton.CheckedChanged, MinTglrFromHistoricalRadioButton.CheckedChanged, MinTglrUserSpecifiedRadioButton.CheckedChanged

        Try
            If (m_Initialising = True) Or (m_ReadingFormDataFromEntity = True) Then Exit Sub

            Dim TempRb As RadioButton = CType(sender, RadioButton)

            If TempRb.Checked = False Then Exit Sub

            ' The option comes from the Checked states of all three buttons rather than from
            ' sender. If more than one read as checked, the last matching line wins, which is the
            ' well-test option.
            With DataWellSegment
                If MinTglrUserSpecifiedRadioButton.Checked Then .TGLRConstraintOption = ParameterSpecification.UserSpecified
                If MinTglrFromHistoricalRadioButton.Checked Then .TGLRConstraintOption = ParameterSpecification.HonorLastPriorHistorical
                If MinTglrFromWellTestRadioButton.Checked Then .TGLRConstraintOption = ParameterSpecification.HonorLastPriorWellTest
            End With

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

#End Region

#Region "Datum shift"

    Private Sub DatumShiftUserSpecifiedRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles DatumShiftLastWellTestRadioButton.CheckedChanged, DatumShiftLastHistoricalRadioButton.CheckedChanged, DatumShiftUserSpecifiedRadioButton.CheckedChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim TempRb As RadioButton = CType(sender, RadioButton)
            If TempRb.Checked = False Then Exit Sub

            ' Follows the same rule as the TGLR handler: the button states decide the option, and
            ' the well-test line is applied last.
            With DataWellSegment
                If DatumShiftUserSpecifiedRadioButton.Checked Then .PressureDatumShiftOption = ParameterSpecification.UserSpecified
                If DatumShiftLastHistoricalRadioButton.Checked Then .PressureDatumShiftOption = ParameterSpecification.HonorLastPriorHistorical
                If DatumShiftLastWellTestRadioButton.Checked Then .PressureDatumShiftOption = ParameterSpecification.HonorLastPriorWellTest
            End With

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

#End Region

#Region "THP constraints"

    Private Sub ThpOptionRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles ThpLastWellTestRadioButton.CheckedChanged, ThpLastHistoricalRadioButton.CheckedChanged, ThpUserSpecifiedRadioButton.CheckedChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim TempRb As RadioButton = CType(sender, RadioButton)
            If TempRb.Checked = False Then Exit Sub

            ' The THP limit option is chosen by the same three-way test on checked states, with
            ' the same ordering.
            With DataWellSegment
                If ThpUserSpecifiedRadioButton.Checked Then .ThpLimitOption = ParameterSpecification.UserSpecified
                If ThpLastHistoricalRadioButton.Checked Then .ThpLimitOption = ParameterSpecification.HonorLastPriorHistorical
                If ThpLastWellTestRadioButton.Checked Then .ThpLimitOption = ParameterSpecification.HonorLastPriorWellTest
            End With

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
#End Region


#Region "VFP options"

    ''' <summary>
    ''' Shows the VLP chart for the segment's top pipeline, in the model's unit system. Without a
    ''' pipeline it shows an information message instead.
    ''' </summary>
    Private Sub viewVLPChartButton_Click(sender As Object, e As EventArgs) Handles viewVLPChartButton.Click

        Try

            If DataWellSegment.TopPipeline IsNot Nothing Then

                ' Using disposes the chart form when the modal dialog closes.
                Using TempForm As New frmFutureVLPChart(DataWellSegment.TopPipeline)
                    TempForm.IsMetricUnits = MyModelEntity.ParentModel.IsMetricUnits
                    TempForm.ShowAsModalDialog(frmMainV2.Instance)
                End Using

            Else
                EvvezoTaskDialog.ShowInformationMessage(Me, "There is no pipeline associated with this well segment to plot a VLP chart.", "", "", "")
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only the data segment's extrapolation flag changes; no completion events are raised.
    ''' </summary>
    Private Sub AllowVfpExtrapolationCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AllowVfpExtrapolationCheckBox.CheckedChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            DataWellSegment.IsAllowedToExtrapolatePipelineTable = AllowVfpExtrapolationCheckBox.Checked

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region

#Region "Gas options"

    ''' <summary>
    ''' The setting goes to the gas decline model of the segment's production model.
    ''' </summary>
    Private Sub CgrChangingInPlateauCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CgrChangingInPlateauCheckBox.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            DataWellSegment.ProductionModel.GasDeclineModel.IsCgrChangingInPlateau = CgrChangingInPlateauCheckBox.Checked
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region

#Region "Uptime loss options"

    Private Sub UnstableFlowUptimeLossTextBox_Validating(sender As Object, e As EventArgs) Handles UnstableFlowUptimeLossTextBox.Validating

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' Follows the completion-lag rule: numeric text is stored as is, and anything else
            ' stores 0.0.
            If IsNumeric(UnstableFlowUptimeLossTextBox.Text) Then
                DataWellSegment.UnstableFlowUptimeLoss = CDbl(UnstableFlowUptimeLossTextBox.Text)
            Else
                DataWellSegment.UnstableFlowUptimeLoss = 0.0
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Snapshots the two liquid-rate texts and the two GOR texts, and can write them back later and
    ''' re-run the matching validation.
    ''' </summary>
    Private Class MaintainingLiquidAndGorTrendStrings

        Public LiquidRateAtStartText As String
        Public LiquidRateAtEndText As String
        Public GorAtStartText As String
        Public GorAtEndText As String

        ''' <summary>
        ''' Keeps the owner form so RestoreValues can write to its private text boxes and call its
        ''' handlers. The nested class can reach them because it is declared inside EditWellForm.
        ''' </summary>
        Private m_ParentWellForm As EditWellForm

        ''' <summary>
        ''' The texts are captured at construction, so what is restored is whatever the boxes held
        ''' at that moment.
        ''' </summary>
        Public Sub New(ParentForm As EditWellForm)
            m_ParentWellForm = ParentForm
            LiquidRateAtStartText = m_ParentWellForm.LiquidRateAtStartTextBox.Text
            LiquidRateAtEndText = m_ParentWellForm.LiquidRateAtEndTextBox.Text
            GorAtStartText = m_ParentWellForm.gorAtStartTextBox.Text
            GorAtEndText = m_ParentWellForm.gorAtEndTextBox.Text
        End Sub

        ''' <summary>
        ''' The liquid pair is written and validated before the GOR pair. Passing Nothing as sender
        ''' makes the liquid handler use HonourFirstPoint. If the form's initialising or reading
        ''' flag is set at that time, the handlers exit early and only the text changes.
        ''' </summary>
        Public Sub RestoreValues()
            m_ParentWellForm.LiquidRateAtStartTextBox.Text = LiquidRateAtStartText
            m_ParentWellForm.LiquidRateAtEndTextBox.Text = LiquidRateAtEndText
            m_ParentWellForm.LiquidRateTrendTextBox_Validating(Nothing, Nothing)
            m_ParentWellForm.gorAtStartTextBox.Text = GorAtStartText
            m_ParentWellForm.gorAtEndTextBox.Text = GorAtEndText
            m_ParentWellForm.GorTextBox_Validating(Nothing, Nothing)
        End Sub

    End Class

End Class
