Imports FUTURES.Core
Partial Friend Class EditReservoirForm
    Inherits GUI.EditRunEntityForm

    ''' <summary>
    ''' Every component box recomputes the remainder shown in OtherGasLabel. The save check relies
    ''' on that label being current.
    ''' </summary>
    Private Sub GasC_Text_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _GasC_Text_0.TextChanged, _GasC_Text_1.TextChanged, _GasC_Text_2.TextChanged, _GasC_Text_3.TextChanged, _GasC_Text_4.TextChanged, _GasC_Text_5.TextChanged, _GasC_Text_6.TextChanged, CO2_Text.TextChanged
        Try
            CalculateOtherGasMoleFraction()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills C1 to C7+ from the correlation on specific gravity, CO2, N2 and H2S (ppm, as shown),
    ''' and marks the composition as estimated. The reservoir takes them when the form is written.
    ''' </summary>
    Private Sub CorrelationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CorrelationButton.Click
        Try
            Dim comp() As Double = FUTUREApplication.Instance.GasCompositionFunction(Core.Utilities.ftCDbl(SpecGrav_Text.Text),
                Core.Utilities.ftCDbl(CO2_Text.Text), Core.Utilities.ftCDbl(N2_Text.Text), Core.Utilities.ftCDbl(H2S_Text.Text))
            For i As Integer = 1 To 7
                GasC_Text(i - 1).Text = CStr(comp(i))
            Next
            EstimatedGasCompCheck.CheckState = CheckState.Checked
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub equationCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles equationCombo.SelectedIndexChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' The list texts are the descriptions of the decline equations. The inputs that
            ' apply to the chosen equation are then enabled. The form is not read again, so
            ' values typed in other boxes stay until the form is written.
            Dim equation As DeclineModel.DeclineEquation
            If EnumDescriptorUtilities.TryParseEnumDescription(equationCombo.Text, equation) Then DataReservoir.ProductionModel.OilWaterDeclineModel.CutModel.Equation = equation
            SetEnablingAndCaptions()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub H2S_Text_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles H2S_Text.TextChanged
        Try
            CalculateOtherGasMoleFraction()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub N2_Text_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles N2_Text.TextChanged
        Try
            CalculateOtherGasMoleFraction()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub TableIndexVariableOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gasIndexVariableOption.CheckedChanged, oilIndexVariableOption.CheckedChanged, DateIndexVariableOption.CheckedChanged
        Try
            ' Loading the form checks these radio buttons from stored data. Without this guard,
            ' loading would write the value straight back to the entity and raise completion
            ' events.
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim indexRadioButton As RadioButton = DirectCast(sender, RadioButton)
            ' CheckedChanged fires for the button being cleared as well as the one being checked.
            ' Acting only on the checked one keeps this to a single write and a single event.
            If (indexRadioButton.Checked) Then
                If indexRadioButton Is oilIndexVariableOption Then
                    DataReservoir.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftOil)
                ElseIf indexRadioButton Is gasIndexVariableOption Then
                    DataReservoir.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftProdGas)
                Else
                    DataReservoir.ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftOADate)
                End If

                MyModelEntity.RaiseUserActionCompletionEvents(Me)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            ' Completion events are still raised after a failure, so listeners see the action end.
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ReservoirModelOptionButtons_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeclineOptionButton.CheckedChanged, NoneOptionButton.CheckedChanged, TableOptionButton.CheckedChanged

        Try
            ' Same loading guard as the index-variable handler. The model type may only change
            ' here on a user click.
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim buttonClicked As RadioButton = DirectCast(sender, RadioButton)
            If buttonClicked.Checked Then
                If buttonClicked Is TableOptionButton Then
                    DataReservoir.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table
                ElseIf buttonClicked Is DeclineOptionButton Then
                    DataReservoir.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline
                Else
                    DataReservoir.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.None
                End If
                MyModelEntity.RaiseUserActionCompletionEvents(Me)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    ''' <summary>
    ''' Fills every control from the reservoir's stored properties. Boxes unused by the current
    ''' production model keep the empty text set by ClearTextboxes.
    ''' </summary>
    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()
        Dim propsToEdit As ReservoirProperties
        propsToEdit = DataReservoir
        ClearTextboxes()

        Me.res_name.Text = GUIReservoir.Name

        ' Called directly because Windows Forms does not raise TextChanged when the text is
        ' unchanged. This way the name handler runs on every load.
        Me.res_name_TextChanged(Me.res_name, New EventArgs())

        Dim res_prod As ProductionModel
        res_prod = propsToEdit.ProductionModel
        Dim prodType As ProductionModel.ProductionModelTypes
        prodType = res_prod.ProductionModelType
        Select Case prodType
            Case ProductionModel.ProductionModelTypes.Table
                Me.TableOptionButton.Checked = True
            Case ProductionModel.ProductionModelTypes.Decline
                Me.DeclineOptionButton.Checked = True
            Case Else
                Me.NoneOptionButton.Checked = True
        End Select
        If res_prod.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
            Dim resTableProfile As TableFromDbProfile = res_prod.TableFromProfile
            If resTableProfile.Run IsNot Nothing Then
                Me.tableRunNameBox.Text = resTableProfile.Run.LongName
            End If
            ' Depends on tableRunNameBox being filled first, since its text selects which entity
            ' names are listed.
            Utilities.FillEntityNameComboBox(ParentModel.Database.Address, Me.resEntityNameCombo.Items, Me.tableRunNameBox.Text)

            Me.resEntityNameCombo.Text = resTableProfile.EntityName
            If res_prod.Table.IndexVariable = TableIndexVariables.ftProdGas Then
                Me.gasIndexVariableOption.Checked = True
                ' Each index variable uses its own display factors. Date-indexed tables pass 1, 1,
                ' so their join values are shown unscaled.
                Me.JoinTableCumText.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                Me.JoinHistoryCumText.Text = Me.ConvertFromFieldToGuiUnitsString(res_prod.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
            ElseIf res_prod.Table.IndexVariable = TableIndexVariables.ftOADate Then
                Me.DateIndexVariableOption.Checked = True
                Me.JoinTableCumText.Text = Me.ConvertFromFieldToGuiUnitsString(res_prod.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftOther, 1, 1)
                Me.JoinHistoryCumText.Text = Me.ConvertFromFieldToGuiUnitsString(res_prod.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftOther, 1, 1)
            Else
                Me.oilIndexVariableOption.Checked = True
                Me.JoinTableCumText.Text = Me.ConvertFromFieldToGuiUnitsString(res_prod.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                Me.JoinHistoryCumText.Text = Me.ConvertFromFieldToGuiUnitsString(res_prod.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
            End If
            Me.JoinTableDateTimePicker.Value = res_prod.TableFromProfile.JoinTableDate
            Me.JoinHistoryDateTimePicker.Value = res_prod.TableFromProfile.JoinHistDate

            Dim tableJoinOpt As TableFromDbProfile.TableJoinOptions
            tableJoinOpt = res_prod.TableFromProfile.JoinOption
            Select Case tableJoinOpt
                Case TableFromDbProfile.TableJoinOptions.StandardJoin
                    Me.TableJoinStandardRadioButton.Checked = True
                Case TableFromDbProfile.TableJoinOptions.SpecifyPoints
                    Me.TableJoinSpecifiedRadioButton.Checked = True
                Case Else
                    ' Throws rather than leave both join buttons unchecked, which would show the
                    ' table join as unset.
                    Throw New ApplicationException("Unexpected Table join option. Please contact Evvezo")
            End Select
        End If

        If res_prod.ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then
            Dim cutdecl As DeclineModel_Cut
            cutdecl = res_prod.OilWaterDeclineModel.CutModel
            Me.res_plateau.Text = CStr(cutdecl.PlateauFraction)
            ' The box shows the non-hydrocarbon share: a cut of 0.85 shows as 0.15. The save
            ' reverses this with 1 minus the entered value.
            Me.res_bsw.Text = Me.ConvertFromFieldToGuiUnitsString(1 - cutdecl.HydrocarbonCutOnPlateau, PhysicalQuantityList.ftOther, 1, 1)
            ' Stored in full units but shown in millions: 25,000,000 shows as 25. Every volume
            ' shown this way is multiplied by 1,000,000 on save.
            Me.res_techres.Text = _
                 Me.ConvertFromFieldToGuiUnitsString(cutdecl.TechnicalUR / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
            Me.res_a.Text = Me.ConvertFromFieldToGuiUnitsString(cutdecl.ac, PhysicalQuantityList.ftOther, 1, 1)
            Me.res_b.Text = Me.ConvertFromFieldToGuiUnitsString(cutdecl.bc, PhysicalQuantityList.ftOther, 1, 1)
            Me.res_c.Text = Me.ConvertFromFieldToGuiUnitsString(cutdecl.cc, PhysicalQuantityList.ftOther, 1, 1)
            Me.res_area.Text = Me.ConvertFromFieldToGuiUnitsString(cutdecl.Area, PhysicalQuantityList.ftOther, 1, 1)
            Select Case cutdecl.Equation
                Case DeclineModel.DeclineEquation.ftExponential
                    Me.equationCombo.Text = "Exponential"
                Case DeclineModel.DeclineEquation.ftHyperbolic
                    equationCombo.Text = "Hyperbolic"
                    ' Hyperbolic reuses res_b for bh, replacing the bc value set above. On save,
                    ' res_b goes to bh for Hyperbolic and to bc otherwise.
                    res_b.Text = CStr(cutdecl.bh)
                Case DeclineModel.DeclineEquation.ftHarmonic
                    Me.equationCombo.Text = "Harmonic"
                ' Any equation other than the three named ones is shown as "C-curve". On save, any
                ' unmatched combo text is stored as Power.
                Case Else
                    Me.equationCombo.Text = "C-curve"
                    ' For C-curve the reserves box holds MovableHCIIP rather than TechnicalUR,
                    ' matching what the save writes back from it.
                    res_techres.Text = Me.ConvertFromFieldToGuiUnitsString(cutdecl.MovableHCIIP / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
            End Select
            cutdecl = Nothing
        End If
        res_prod = Nothing

        If propsToEdit.MaterialBalance.UseForReservoirPressure Then
            Me.MaterialBalanceRadioButton.Checked = True
        Else
            Me.PressuresFromTableRadioButton.Checked = True
        End If
        If propsToEdit.MaterialBalance.FixedFGLR Then
            Me.matbalfreegasliqratio.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.EquilibriumFreeGasLiquidRatio, PhysicalQuantityList.ftGOR, 1, 1)
        Else
            Me.matbalfreegasliqratio.Text = ""
        End If
        Me.matbaloil.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.STOIIP / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
        ' Display factors here must stay the inverse of those in SetupOilGasWaterModel on save.
        ' Here it is 1/1000; there it is 1000.
        Me.GIIPTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.GIIP / 1000000.0, PhysicalQuantityList.ftGasCumulative, 1 / 1000, 1)
        Me.FGIIPTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.FGIIP / 1000000.0, PhysicalQuantityList.ftGasCumulative, 1 / 1000, 1)
        ' Shown in a label only. The save never reads SGIIP back.
        Me.SGIIPvalueLabel.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.SGIIP / 1000000.0, PhysicalQuantityList.ftGasCumulative, 1 / 1000, 1)
        Me.matbalwater.Text = _
             Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.WIIP / 1000000.0, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
        Me.matbalrestemp.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.ResTemp, PhysicalQuantityList.ftTemperature, 1, 1)
        Me.matbalinitrespress.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.InitResPress, PhysicalQuantityList.ftPressure, 1, 1)
        Me.matbaloilfvf.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.OilFVF, PhysicalQuantityList.ftOther, 1, 1)
        Me.matbalgor.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.InitialSolutionGOR, PhysicalQuantityList.ftGOR, 1, 1)
        Me.matBalCgr.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.InitialCGR, PhysicalQuantityList.ftCGR, 1000.0R, 1000.0R)
        Me.matbalbubble.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.BubblePointPressure, PhysicalQuantityList.ftPressure, 1, 1)
        ' 14.503774389728312 is the reciprocal of the 0.06894757 used on save, so the value
        ' round-trips unchanged.
        Me.matbaloilcompressibility.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.OilCompressibilityAboveBubblePt, PhysicalQuantityList.ftOther, 14.503774389728312, 1)
        Me.matbalporecompressibility.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.MaterialBalance.PoreCompressibility, PhysicalQuantityList.ftOther, 14.503774389728312, 1)

        Me.resoilvalue.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.OilValue, PhysicalQuantityList.ftInverseLiquid, 1, 1)
        Me.reswatervalue.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.WaterValue, PhysicalQuantityList.ftInverseLiquid, 1, 1)
        Me.resliftgascost.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.LiftGasCost, PhysicalQuantityList.ftInverseGas, 1, 1)
        Me.resgasvalue.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.GasValue, PhysicalQuantityList.ftInverseGas, 1, 1)

        WaterInjectionValueBox.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.WaterInjectionValue, PhysicalQuantityList.ftInverseLiquid, 1, 1)
        GasInjectionValueBox.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.GasInjectionValue, PhysicalQuantityList.ftInverseGas, 1, 1)

        ' NaN is shown as a blank box. On save a non-numeric box stores 0, so an unset dependency
        ' becomes 0 once saved.
        If Not Double.IsNaN(propsToEdit.ReservesPressureDependency) Then
            ' Scaled by 1000 for display and by 0.001 on save, with the same reciprocal unit pair
            ' as the compressibilities.
            Me.reservesPressDepText.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.ReservesPressureDependency * 1000, PhysicalQuantityList.ftOther, 14.503774, 1)
        Else
            Me.reservesPressDepText.Text = ""
        End If

        Dim resGas As GasComposition
        resGas = propsToEdit.GasComposition
        ' GasC_Text(0) to GasC_Text(6) map to components C(1) to C(7). Only index 0 of the second
        ' dimension is edited.
        For i As Int16 = 1 To 7
            GasC_Text(i - 1).Text = CStr(resGas.C(i, 0))
        Next
        Me.CO2_Text.Text = CStr(resGas.CO2(0))
        Me.N2_Text.Text = CStr(resGas.N2(0))
        ' H2S is stored as a fraction but shown multiplied by 1,000,000: 0.0005 shows as 500. The
        ' save divides it back.
        Me.H2S_Text.Text = CStr(1000000.0 * resGas.H2S(0))
        Me.SpecGrav_Text.Text = CStr(resGas.SpecificGravity(0))
        resGas = Nothing

        If propsToEdit.GasCompBasedOnCorrelation Then
            Me.EstimatedGasCompCheck.CheckState = CheckState.Checked
        Else
            Me.EstimatedGasCompCheck.CheckState = CheckState.Unchecked
        End If

        Me.OilGravityText.Text = Me.ConvertFromFieldToGuiUnitsString(propsToEdit.OilComposition.OilDensityAtSurface_API(0), PhysicalQuantityList.ftOilDensity, 1, 1)
        ' Runs after every value is set, so enabling and captions reflect the loaded model type
        ' and options.
        SetEnablingAndCaptions()
        If GUIReservoir.HCField IsNot Nothing Then
            Me.HCFieldComboBox.Text = GUIReservoir.HCField.Name
        Else
            HCFieldComboBox.Text = ""
        End If
        DiagramPropertiesEditor.PictogramPropsDisplayed = GUIReservoir.PictogramProps

    End Sub

    ''' <summary>
    ''' Copies the controls back into the reservoir entity. Material balance, prices, production
    ''' model, gas composition and oil gravity are all written in one pass.
    ''' </summary>
    Friend Overrides Sub WriteFormDataToEntity()
        ' Checked before anything is written, so a rejected composition leaves the whole entity
        ' unchanged. OtherGasLabel holds the remainder left after the entered fractions. A sum of
        ' up to 1.01 is let through: components adding to 1.005 leave -0.005, which passes.
        If Core.Utilities.ftCDbl(Me.OtherGasLabel.Text) < -0.01 Then
            EvvezoTaskDialog.EvvezoMsgBox("Error - Gas composition cannot add up to more than 1.0. Values should be given in mole fractions, not percentages.", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
            Exit Sub
        End If
        Dim res As ReservoirProperties
        res = DataReservoir
        GUIReservoir.Name = Me.res_name.Text
        Dim resMat As MatBal
        resMat = res.MaterialBalance
        ' Volume boxes hold millions, so they are scaled back to full units here. The divisor
        ' factors mirror those used when filling the form.
        resMat.SetupOilGasWaterModel(1000000.0R * Me.ConvertFromGuiStringToFieldUnits(Me.matbaloil.Text, PhysicalQuantityList.ftLiquidCumulative, 1, 1), _
        1000000.0R * Me.ConvertFromGuiStringToFieldUnits(Me.GIIPTextBox.Text, PhysicalQuantityList.ftGasCumulative, 1000.0R, 1), _
        1000000.0R * Me.ConvertFromGuiStringToFieldUnits(Me.matbalwater.Text, PhysicalQuantityList.ftLiquidCumulative, 1, 1), _
        Me.ConvertFromGuiStringToFieldUnits(Me.matbalrestemp.Text, PhysicalQuantityList.ftTemperature, 1, 1), _
        Me.ConvertFromGuiStringToFieldUnits(Me.matbalinitrespress.Text, PhysicalQuantityList.ftPressure, 1, 1), _
        Me.ConvertFromGuiStringToFieldUnits(Me.matbaloilfvf.Text, PhysicalQuantityList.ftOther, 1, 1), _
        Me.ConvertFromGuiStringToFieldUnits(Me.matbalgor.Text, PhysicalQuantityList.ftGOR, 1, 1), _
        Me.ConvertFromGuiStringToFieldUnits(Me.matBalCgr.Text, PhysicalQuantityList.ftCGR, 1 / 1000, 1 / 1000), _
        Me.ConvertFromGuiStringToFieldUnits(Me.matbalbubble.Text, PhysicalQuantityList.ftPressure, 1, 1), _
        Me.ConvertFromGuiStringToFieldUnits(Me.matbaloilcompressibility.Text, PhysicalQuantityList.ftOther, 0.06894757, 1), _
        Me.ConvertFromGuiStringToFieldUnits(Me.matbalporecompressibility.Text, PhysicalQuantityList.ftOther, 0.06894757, 1), _
        Me.ConvertFromGuiStringToFieldUnits(Me.matbalfreegasliqratio.Text, PhysicalQuantityList.ftGOR, 1, 1))

        ' The pressure source is kept as a flag: MaterialBalanceRadioButton checked means material
        ' balance, unchecked means pressures from table.
        If MaterialBalanceRadioButton.Checked Then
            res.MaterialBalance.UseForReservoirPressure = True
        Else
            res.MaterialBalance.UseForReservoirPressure = False
        End If
        res.OilValue = Me.ConvertFromGuiStringToFieldUnits(Me.resoilvalue.Text, PhysicalQuantityList.ftInverseLiquid, 1, 1)
        res.WaterValue = Me.ConvertFromGuiStringToFieldUnits(Me.reswatervalue.Text, PhysicalQuantityList.ftInverseLiquid, 1, 1)
        res.LiftGasCost = Me.ConvertFromGuiStringToFieldUnits(Me.resliftgascost.Text, PhysicalQuantityList.ftInverseGas, 1, 1)
        res.GasValue = Me.ConvertFromGuiStringToFieldUnits(Me.resgasvalue.Text, PhysicalQuantityList.ftInverseGas, 1, 1)
        res.WaterInjectionValue = Me.ConvertFromGuiStringToFieldUnits(Me.WaterInjectionValueBox.Text, PhysicalQuantityList.ftInverseLiquid, 1, 1)
        res.GasInjectionValue = Me.ConvertFromGuiStringToFieldUnits(Me.GasInjectionValueBox.Text, PhysicalQuantityList.ftInverseGas, 1, 1)

        If IsNumeric(Me.reservesPressDepText.Text) Then
            res.ReservesPressureDependency = 0.001 * Me.ConvertFromGuiStringToFieldUnits(Me.reservesPressDepText.Text, PhysicalQuantityList.ftOther, 0.06894757, 1)
        Else
            res.ReservesPressureDependency = 0
        End If

        ' The table model type and index variable were already stored by the radio handlers. Here
        ' an unset run or entity only raises a warning, and the save carries on.
        If DataReservoir.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
            If DataReservoir.ProductionModel.TableFromProfile.EntityName = "" Or DataReservoir.ProductionModel.TableFromProfile.RunID = "" Then
                EvvezoTaskDialog.ShowWarningMessage(Me, String.Format("Table run and entity name not properly specified for Reservoir '{0}' in Scenario '{1}'.", MyModelEntity.Name, DataReservoir.ParentScenario.ScenarioName), "", "", "")
            End If
        Else
            ' For non-table models the type is written again from the radio buttons, overwriting
            ' what the click handler stored.
            If Me.DeclineOptionButton.Checked Then
                res.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline
                Dim cutDecline As DeclineModel_Cut
                cutDecline = res.ProductionModel.OilWaterDeclineModel.CutModel
                ' Reverses the display conversion: a box value of 0.15 stores a cut of 0.85.
                cutDecline.HydrocarbonCutOnPlateau = 1 - Core.Utilities.ftCDbl(Me.res_bsw.Text)
                Select Case equationCombo.Text
                    Case "Exponential"
                        cutDecline.Equation = DeclineModel.DeclineEquation.ftExponential
                        cutDecline.TechnicalUR = 1000000.0R * Me.ConvertFromGuiStringToFieldUnits(Me.res_techres.Text, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                    Case "Hyperbolic"
                        cutDecline.Equation = DeclineModel.DeclineEquation.ftHyperbolic
                        cutDecline.bh = Core.Utilities.ftCDbl(Me.res_b.Text)
                        cutDecline.TechnicalUR = 1000000.0R * Me.ConvertFromGuiStringToFieldUnits(Me.res_techres.Text, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                    Case "Harmonic"
                        cutDecline.Equation = DeclineModel.DeclineEquation.ftHarmonic
                        cutDecline.TechnicalUR = 1000000.0R * Me.ConvertFromGuiStringToFieldUnits(Me.res_techres.Text, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                    ' Unmatched text, including "C-curve", saves as Power. The a, b, c and area
                    ' boxes are read only on this path.
                    Case Else
                        cutDecline.Equation = DeclineModel.DeclineEquation.ftCcurve
                        cutDecline.ac = Core.Utilities.ftCDbl(Me.res_a.Text)
                        cutDecline.bc = Core.Utilities.ftCDbl(Me.res_b.Text)
                        cutDecline.cc = Core.Utilities.ftCDbl(Me.res_c.Text)
                        cutDecline.Area = Core.Utilities.ftCDbl(Me.res_area.Text)
                        cutDecline.MovableHCIIP = 1000000.0R * Me.ConvertFromGuiStringToFieldUnits(Me.res_techres.Text, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                End Select
                cutDecline.PlateauFraction = Core.Utilities.ftCDbl(Me.res_plateau.Text)
                cutDecline = Nothing
            Else
                res.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.None
            End If
        End If
        Dim resGas As GasComposition
        resGas = res.GasComposition
        ' Mirrors the load loop: box i-1 feeds component C(i).
        For i As Int16 = 1 To 7
            resGas.C(i, 0) = Core.Utilities.ftCDbl(GasC_Text(i - 1).Text)
        Next
        resGas.CO2(0) = Core.Utilities.ftCDbl(Me.CO2_Text.Text)
        resGas.N2(0) = Core.Utilities.ftCDbl(Me.N2_Text.Text)
        resGas.H2S(0) = Core.Utilities.ftCDbl(Me.H2S_Text.Text) / 1000000.0
        resGas.SpecificGravity(0) = Core.Utilities.ftCDbl(Me.SpecGrav_Text.Text)
        resGas = Nothing

        If EstimatedGasCompCheck.CheckState = CheckState.Checked Then
            res.GasCompBasedOnCorrelation = True
        Else
            res.GasCompBasedOnCorrelation = False
        End If

        res.OilComposition.OilDensityAtSurface_API(0) = Me.ConvertFromGuiStringToFieldUnits(Me.OilGravityText.Text, PhysicalQuantityList.ftOilDensity, 1, 1)
        GUIReservoir.HCField = MyModelEntity.ParentModel.HCFieldFoundFromName(HCFieldComboBox.Text, False)

    End Sub

End Class
