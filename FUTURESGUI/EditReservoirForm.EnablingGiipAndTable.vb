' Edits the reservoir's production model on the reservoir form: it shows either the table or the
' decline group, ties a table to a database run and entity, stores the points where table and
' history join, and works out gas-in-place values and the leftover gas mole fraction. Most
' handlers return at once while m_initialising or m_ReadingFormDataFromEntity is set, so filling
' the form from the entity writes nothing back. Each handler that changes data writes into
' DataReservoir.ProductionModel and then calls RaiseUserActionCompletionEvents. Errors go to
' ErrorsFromGUI, and the edit handlers also raise the completion events with exception handling
' after a failure. The field list must be built by SetupHCFieldsComboBox before the form is read.
Imports System.ComponentModel
Imports FUTURES
Imports FUTURES.Core
Imports FUTURES.Core.Utilities
Imports FUTURES.GUI.Utilities
Imports MathNet.Numerics.RootFinding


Partial Friend Class EditReservoirForm
    Inherits EditRunEntityForm

    ''' <summary>
    ''' These controls are declared WithEvents so that the Handles clauses below can attach to them.
    ''' </summary>
    Public WithEvents PointInHistoryLabel As Label
    Public WithEvents JoinHistoryCumText As TextBox
    Public WithEvents JoinHistoryCumUnitsLabel As Label
    Public WithEvents JoinCumLabel As Label
    Public WithEvents PointInTableLabel As Label
    Public WithEvents JoinDateLabel As Label
    Public WithEvents TableJoinStandardRadioButton As RadioButton
    Public WithEvents TableJoinSpecifiedRadioButton As RadioButton
    Public WithEvents JoinTableCumText As TextBox
    Public WithEvents JoinTableCumUnitsLabel As Label

    ''' <summary>
    ''' Shows the group box for the model type, sets the captions and units for the table's index
    ''' variable, and enables the join-point and decline inputs that apply to the current settings.
    ''' </summary>
    Private Sub SetEnablingAndCaptions()

        ' While the form is still initialising, the model may not be set up yet, so nothing is
        ' changed.
        If m_initialising Then : Exit Sub

        Else
            ' Set only when the table is indexed by date; the cumulative join inputs are then
            ' disabled and only the date pickers stay enabled.
            Dim pressureGasCap As Boolean = False

            Select Case DataReservoir.ProductionModel.ProductionModelType

                Case ProductionModel.ProductionModelTypes.Table

                    pressureGasCap = False

                    TableModelGroupBox.Visible = True
                    DeclineModelGroupBox.Visible = False

                    ' Each case copies the table units caption to the history caption, so both
                    ' cumulative boxes always show the same units.
                    Select Case DataReservoir.ProductionModel.Table.IndexVariable

                        Case TableIndexVariables.ftProdGas
                            JoinCumLabel.Text = "Cumulative gas"

                            JoinTableCumUnitsLabel.Text = UnitsLabel.GasVolume
                            JoinHistoryCumUnitsLabel.Text = JoinTableCumUnitsLabel.Text


                        Case TableIndexVariables.ftOil
                            JoinCumLabel.Text = "Cumulative oil"

                            JoinTableCumUnitsLabel.Text = UnitsLabel.LiqVolume
                            JoinHistoryCumUnitsLabel.Text = JoinTableCumUnitsLabel.Text


                        Case TableIndexVariables.ftOADate
                            JoinCumLabel.Text = ""

                            JoinHistoryCumUnitsLabel.Text = ""
                            JoinTableCumUnitsLabel.Text = ""
                            pressureGasCap = True


                        Case Else
                            ' Any index variable other than gas, oil or date stops the update with
                            ' an exception, which the caller must handle.
                            Throw New FUTUREException(String.Format("Unexpected type of table index variable - {0}. {1}", DataReservoir.ProductionModel.Table.IndexVariable.ToString(), "Please contact the vendor - tel +44 20 7946 0000 or email support@vendor.example. "))

                    End Select


                    ' Join points can only be typed in under SpecifyPoints; any other join option
                    ' disables every join control, on both the table side and the history side.
                    If DataReservoir.ProductionModel.TableFromProfile.JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints Then
                        JoinCumLabel.Enabled = Not pressureGasCap
                        JoinDateLabel.Enabled = True
                        PointInTableLabel.Enabled = True
                        JoinTableCumText.Enabled = Not pressureGasCap
                        JoinTableCumUnitsLabel.Enabled = Not pressureGasCap
                        JoinTableDateTimePicker.Enabled = True

                        ' The history side of the join is enabled only if the reservoir has
                        ' historical production at run start; otherwise the whole history side is
                        ' off, even under SpecifyPoints.
                        If GUIReservoir.HistoricalProductionExistsAtRunStart Then
                            PointInHistoryLabel.Enabled = True
                            JoinHistoryCumText.Enabled = Not pressureGasCap
                            JoinHistoryCumUnitsLabel.Enabled = Not pressureGasCap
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


                Case ProductionModel.ProductionModelTypes.Decline

                    TableModelGroupBox.Visible = False
                    DeclineModelGroupBox.Visible = True

                    ' Only the equation of the oil-water cut model decides which decline inputs
                    ' are enabled.
                    Dim declineEquation As DeclineModel.DeclineEquation = DataReservoir.ProductionModel.OilWaterDeclineModel.CutModel.Equation
                    ' A C-curve enables every decline input. Hyperbolic enables only b (bh). Any other
                    ' equation leaves them all disabled.
                    Dim rateCapEnabled As Boolean = declineEquation = DeclineModel.DeclineEquation.ftCcurve
                    Dim cumAtRateEnabled As Boolean = declineEquation = DeclineModel.DeclineEquation.ftHyperbolic

                    Label_area.Enabled = rateCapEnabled
                    Label_a.Enabled = rateCapEnabled
                    ' This is the same as rateCapEnabled OrElse cumAtRateEnabled, so b is on for
                    ' both C-curve and hyperbolic.
                    Label_b.Enabled = If(rateCapEnabled, True, cumAtRateEnabled)
                    Label_c.Enabled = rateCapEnabled
                    Label_area_units.Enabled = rateCapEnabled
                    res_area.Enabled = rateCapEnabled
                    res_a.Enabled = rateCapEnabled
                    res_b.Enabled = If(rateCapEnabled, True, cumAtRateEnabled)
                    res_c.Enabled = rateCapEnabled

                ' Any other model type hides both group boxes and leaves the enabled states as
                ' they were.
                Case Else
                    TableModelGroupBox.Visible = False
                    DeclineModelGroupBox.Visible = False

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Keeps the window title in step with the name box, for example "Reservoir data - R1 [Base]"
    ''' for reservoir R1 in model Base.
    ''' </summary>
    Private Sub res_name_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles res_name.TextChanged
        Try
            If m_initialising Then Return

            Text = "Reservoir data - " & res_name.Text & " [" & MyModelEntity.ParentModel.Name & "]"
        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Runs when the database run name changes. It reloads the entity names for that run, points
    ''' the table profile at the run, and then picks which entity to keep.
    ''' </summary>
    Private Sub tableRunNameBox_TextChanged(sender As Object, e As EventArgs) Handles tableRunNameBox.TextChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Return


            ' Read before the list is rebuilt, so the user's earlier choice can be found again in
            ' the new list.
            Dim prevTableEntityNameInBox As String = Trim(resEntityNameCombo.Text)

            If Not String.IsNullOrWhiteSpace(tableRunNameBox.Text) Then
                ' With a blank run name the list is only cleared and no database lookup is made.
                FillEntityNameComboBox(MyModelEntity.ParentModel.Database.Address, resEntityNameCombo.Items, tableRunNameBox.Text)
            Else
                resEntityNameCombo.Items.Clear()
            End If

            ' The run is stored on the profile before the entity choice below, whichever branch is
            ' then taken.
            DataReservoir.ProductionModel.TableFromProfile.SpecifyRunFromLongName(tableRunNameBox.Text)

            ' Only the first two branches raise the completion events; the third clears the entity
            ' on the profile without raising them.
            If Not String.IsNullOrWhiteSpace(prevTableEntityNameInBox) AndAlso resEntityNameCombo.Items.Contains(prevTableEntityNameInBox) Then
                ' Tries to select the entity name in table box before user changed Database Run name selection. 
                ' If not available, then tries to select the name of the entity in Edit Reservoir form 
                '  If not available then clears the table name combo and the table name entity object
                resEntityNameCombo.SelectedItem = prevTableEntityNameInBox
                MyModelEntity.RaiseUserActionCompletionEvents(Me)
            ElseIf resEntityNameCombo.Items.Contains(GUIReservoir.Name) Then
                resEntityNameCombo.Text = GUIReservoir.Name
                MyModelEntity.RaiseUserActionCompletionEvents(Me)
            Else
                resEntityNameCombo.Text = ""
                DataReservoir.ProductionModel.TableFromProfile.EntityName = ""
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            ' After any failure the entity box is blanked, so it never shows a name left over from
            ' the previous run.
            resEntityNameCombo.Text = ""
        End Try

    End Sub

    Private Sub tableBrowse_Click(sender As Object, e As EventArgs) Handles tableBrowse.Click
        Try
            ' Opens the run browser, which writes the chosen run into tableRunNameBox; that in
            ' turn triggers tableRunNameBox_TextChanged.
            FileUtilities.ShowOpenRunDialog(tableRunNameBox, ParentModel.Database.Address, FUTUREDatabase.RecentFolderTypes.OpenSpectre, EvvezoBrowser.TypesToOpen.Spectres, False)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so whichever is checked enables its own box and
    ''' disables the other one.
    ''' </summary>
    Private Sub inputFGIIPoption_CheckedChanged(sender As Object, e As EventArgs) Handles inputFGIIPoption.CheckedChanged, inputGIIPoption.CheckedChanged
        Try
            FGIIPTextBox.Enabled = inputFGIIPoption.Checked
            GIIPTextBox.Enabled = inputGIIPoption.Checked
        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the gas in place whenever one of the five inputs changes: GOR, CGR and the oil
    ''' volume are needed in every case, and either GIIP or FGIIP is the input, depending on the
    ''' selected option. Writing the result box fires this handler again. Because it recomputes the
    ''' same text, the repeat makes no further change.
    ''' </summary>
    Private Sub CalculateGIIPsWhenTextBoxesChanged(sender As Object, e As EventArgs) Handles matbaloil.TextChanged, matbalgor.TextChanged, matBalCgr.TextChanged, GIIPTextBox.TextChanged, FGIIPTextBox.TextChanged

        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then
                Exit Sub
            Else
                Dim oilVolmcf As Double
                Dim gor As Double
                Dim cgr As Double
                Dim giip As Double
                Dim fgiip As Double
                Dim sgiip As Double

                ' Any box that does not hold a number ends the calculation with the outputs
                ' unchanged, so a half-typed value produces no error.
                If IsNumeric(matbaloil.Text) Then
                    oilVolmcf = 1000000.0# * ConvertFromGuiStringToFieldUnits(matbaloil.Text, FUTURES.Core.PhysicalQuantityList.ftLiquidCumulative, 1.0, 1.0)
                Else
                    Exit Sub
                End If

                If IsNumeric(matbalgor.Text) Then
                    gor = ConvertFromGuiStringToFieldUnits(matbalgor.Text, FUTURES.Core.PhysicalQuantityList.ftGOR, 1.0, 1.0)
                Else
                    Exit Sub
                End If

                If IsNumeric(matBalCgr.Text) Then
                    cgr = ConvertFromGuiStringToFieldUnits(matBalCgr.Text, FUTURES.Core.PhysicalQuantityList.ftCGR, 0.001, 0.001)
                Else
                    Exit Sub
                End If

                ' This starting value is used only if neither branch below replaces it, and both
                ' branches do.
                sgiip = oilVolmcf * gor
                If inputGIIPoption.Checked Then
                    If IsNumeric(GIIPTextBox.Text) Then
                        giip = 1000000.0# * ConvertFromGuiStringToFieldUnits(GIIPTextBox.Text, FUTURES.Core.PhysicalQuantityList.ftGasCumulative, 1000.0, 1.0)
                    Else
                        Exit Sub
                    End If
                    ' With GIIP as the input, the solution gas comes from MatBal, and the free gas
                    ' shown is GIIP minus that solution gas.
                    sgiip = FUTURES.Core.MatBal.SolutionGasFromOilAndGas(oilVolmcf, giip, gor, cgr)
                    FGIIPTextBox.Text = ConvertFromFieldToGuiUnitsString((giip - sgiip) / 1000000.0#, FUTURES.Core.PhysicalQuantityList.ftGasCumulative, 0.001, 1.0)
                Else
                    If IsNumeric(FGIIPTextBox.Text) Then
                        fgiip = 1000000.0# * ConvertFromGuiStringToFieldUnits(FGIIPTextBox.Text, FUTURES.Core.PhysicalQuantityList.ftGasCumulative, 1000.0, 1.0)

                    Else
                        Exit Sub
                    End If
                    ' With FGIIP as the input, oil is first reduced by the liquid carried by the
                    ' free gas (fgiip times cgr) and clamped at zero, then multiplied by GOR. For
                    ' example, oil 2,000,000, fgiip 1,000,000 and cgr 0.5 give 1,500,000; with gor
                    ' 3 that gives sgiip 4,500,000, and GIIP is converted from (4,500,000 +
                    ' 1,000,000) / 1,000,000 = 5.5.
                    Dim oilWithSolutionGas As Double = oilVolmcf - (fgiip * cgr)
                    If oilWithSolutionGas < 0.0# Then
                        oilWithSolutionGas = 0.0#
                    End If
                    sgiip = oilWithSolutionGas * gor

                    GIIPTextBox.Text = ConvertFromFieldToGuiUnitsString((sgiip + fgiip) / 1000000.0#, FUTURES.Core.PhysicalQuantityList.ftGasCumulative, 0.001, 1.0)
                End If
                ' Results are divided by the same 1,000,000 that was applied when the inputs were
                ' read, before conversion back to display units.
                SGIIPvalueLabel.Text = ConvertFromFieldToGuiUnitsString(sgiip / 1000000.0#, FUTURES.Core.PhysicalQuantityList.ftGasCumulative, 0.001, 1.0)
            End If
        Catch ex As Exception
            ' Unlike the other handlers here, this one passes False as the first argument to
            ' ErrorsFromGUI.
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a new field through the main window. If it succeeds, it rebuilds the list and selects
    ''' the new field.
    ''' </summary>
    Private Sub AddFieldButton_Click(sender As Object, e As EventArgs) Handles AddFieldButton.Click
        Try
            Dim newField As HCField = frmMainV2.Instance.GUIAddNewEntity( _
              GetType(HCField), _
              MyModelEntity.ParentModel, _
              True)

            ' If no field comes back, or the field is already deleted, the combo and the edit list
            ' are left as they are.
            If newField Is Nothing Then Exit Sub
            If newField.IsDeleted Then Exit Sub

            SetupHCFieldsComboBox()
            HCFieldComboBox.Text = newField.Name
            ' Reverses the order of the last two entries in the model's user edits; with fewer
            ' than two entries the call throws and the error is reported.
            With MyModelEntity.ParentModel.UserEdits : .Reverse(.Count - 2, 2) : End With

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub viewChartButton_Click(sender As Object, e As EventArgs) Handles viewChartButton.Click

        ' Both the run and the entity must be given before any database work starts, so this check
        ' sits outside the Try.
        If String.IsNullOrWhiteSpace(tableRunNameBox.Text) OrElse String.IsNullOrWhiteSpace(resEntityNameCombo.Text) Then
            EvvezoTaskDialog.ShowInformationMessage(Me,
                                          "Please specify Spectre and entity name to view the chart.", "", "", "")
            Exit Sub
        End If
        Try
            Dim run As DatabaseRun = MyModelEntity.ParentModel.Database.DatabaseRunFromLongName(tableRunNameBox.Text, True)
            Using frm As New frmFutureProfileChart
                frm.SingleTypeOfEntities = GetType(Reservoir)
                ' The chart opens only if profiles were added for that entity; the Using block
                ' disposes the form either way.
                If frm.AddProfilesForOneEntity(run, resEntityNameCombo.Text) Then
                    frm.ShowAsModalDialog(frmMainV2.Instance)
                End If
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being cleared and for the one being set; the btn.Checked
    ''' test means the join option is written and events raised once per switch.
    ''' </summary>
    Private Sub TableJointOptions_CheckedChanged(sender As Object, e As EventArgs) Handles TableJoinStandardRadioButton.CheckedChanged, TableJoinSpecifiedRadioButton.CheckedChanged
        Try

            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Dim btn As RadioButton = DirectCast(sender, RadioButton)

            If btn.Checked Then
                Dim tableFromProfile As TableFromDbProfile = DataReservoir.ProductionModel.TableFromProfile
                If btn Is TableJoinStandardRadioButton Then
                    DataReservoir.ProductionModel.TableFromProfile.JoinOption = TableFromDbProfile.TableJoinOptions.StandardJoin
                ElseIf btn Is TableJoinSpecifiedRadioButton Then
                    DataReservoir.ProductionModel.TableFromProfile.JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints
                End If

                MyModelEntity.RaiseUserActionCompletionEvents(Me)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a typed join cumulative into the table or history side of the profile. Text that
    ''' cannot be parsed is reported and not stored.
    ''' </summary>
    Private Sub JoinCumText_Validating(sender As Object, e As CancelEventArgs) Handles JoinTableCumText.Validating, JoinHistoryCumText.Validating
        Try
            Dim cumTextBox = CType(sender, TextBox)
            Dim cumValue As Double

            ' Gas and liquid cumulatives go through unit conversion with their own scale factors;
            ' a date index stores the number as typed.
            If DataReservoir.ProductionModel.Table.IndexVariable = TableIndexVariables.ftProdGas Then
                cumValue = ConvertFromGuiStringToFieldUnits(ftCDbl(cumTextBox.Text), FUTURES.Core.PhysicalQuantityList.ftGasCumulative, 1000000000.0, 1000000.0)
            ElseIf DataReservoir.ProductionModel.Table.IndexVariable = TableIndexVariables.ftOADate Then
                cumValue = ftCDbl(cumTextBox.Text)
            Else
                cumValue = ConvertFromGuiStringToFieldUnits(ftCDbl(cumTextBox.Text), FUTURES.Core.PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0)
            End If

            If sender Is JoinTableCumText Then
                DataReservoir.ProductionModel.TableFromProfile.JoinTableCumulative = cumValue
            Else
                DataReservoir.ProductionModel.TableFromProfile.JoinHistoricalCumulative = cumValue
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Stores a join date only for a table model that is not adjustable and uses SpecifyPoints. The
    ''' completion events are raised even when nothing was stored.
    ''' </summary>
    Private Sub JoinTableDateTimePicker_Validating(sender As Object, e As EventArgs) Handles JoinTableDateTimePicker.Validating, JoinHistoryDateTimePicker.Validating
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim joinDateTimePicker = CType(sender, DateTimePicker)
            With DataReservoir.ProductionModel
                If .ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                    If Not .TableIsAdjustable Then
                        With .TableFromProfile
                            If .JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints Then

                                ' The stored date is the picker value plus one second.
                                Dim joinDateValue As Date = joinDateTimePicker.Value.AddSeconds(1)

                                If sender Is JoinTableDateTimePicker Then
                                    .JoinTableDate = joinDateValue
                                Else
                                    .JoinHistDate = joinDateValue
                                End If
                            End If
                        End With
                    End If
                End If

            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


    ''' <summary>
    ''' Sets the historical join cumulative to the historical cumulative at the start of the
    ''' prediction, as worked out by the profile.
    ''' </summary>
    Private Sub SetJoinHistToPredStartButton_Click(sender As Object, e As EventArgs) Handles SetJoinHistToPredStartButton.Click
        Try
            With DataReservoir.ProductionModel.TableFromProfile
                .JoinHistoricalCumulative = .GetHistCumAtPredStart

                MyModelEntity.RaiseUserActionCompletionEvents(Me)
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub resEntityNameCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles resEntityNameCombo.SelectedIndexChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' The entity name is written only for a table model; other model types ignore the
            ' selection.
            If DataReservoir.ProductionModel.ProductionModelType <> ProductionModel.ProductionModelTypes.Table Then Exit Sub
            DataReservoir.ProductionModel.TableFromProfile.EntityName = resEntityNameCombo.Text

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Views the scenario entity as reservoir properties; the cast throws if it is any other type.
    ''' </summary>
    Private ReadOnly Property DataReservoir As ReservoirProperties
        Get
            Return CType(MyScenarioEntity, ReservoirProperties)
        End Get
    End Property

    ''' <summary>
    ''' Views the model entity as a reservoir; the cast throws if it is any other type.
    ''' </summary>
    Private ReadOnly Property GUIReservoir As Reservoir
        Get
            Return CType(MyModelEntity, Reservoir)
        End Get
    End Property

    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
        ' The field list must be filled before the form is read, which selects the reservoir's field in it.
        SetupHCFieldsComboBox()
    End Sub

    ''' <summary>Lists the model's fields after a blank entry, which leaves the reservoir in no field.</summary>
    Private Sub SetupHCFieldsComboBox()
        HCFieldComboBox.Items.Clear()
        HCFieldComboBox.Items.Add("")
        ' The list holds field names in the order the model keeps them, so selecting a field is
        ' done by matching its name text.
        For Each field As HCField In MyModelEntity.ParentModel.HCFields
            HCFieldComboBox.Items.Add(field.Name)
        Next
    End Sub

    ''' <summary>Empties the boxes that only the table or the decline production model fills.</summary>
    Private Sub ClearTextboxes()
        ' Clears the table run, entity and join boxes, and the plateau, BSW, technical reserves
        ' and decline inputs.
        For Each box As Control In New Control() {tableRunNameBox, resEntityNameCombo, JoinTableCumText, JoinHistoryCumText, res_plateau, res_bsw, res_techres, res_a, res_b, res_c, res_area}
            box.Text = ""
        Next
    End Sub

    ''' <summary>
    ''' Shows in OtherGasLabel the mole fraction left after C1 to C7+, CO2, N2 and H2S (shown in
    ''' ppm). Text that is not a number counts as 0.
    ''' </summary>
    Private Sub CalculateOtherGasMoleFraction()
        ' H2S is scaled from ppm to a fraction, while the other boxes are taken as fractions. For
        ' example, H2S 500 and other boxes summing to 0.9 give 1 - 0.9005, shown as "0.0995".
        Dim total As Double = Core.Utilities.TextToNumericVar(H2S_Text.Text, 0.000001, 0)
        For Each box As TextBox In GasC_Text.Concat({CO2_Text, N2_Text})
            total += Core.Utilities.TextToNumericVar(box.Text, 1, 0)
        Next
        ' The format shows at least two decimal places and at most six; a total above 1 shows as a
        ' negative value.
        OtherGasLabel.Text = Format(1 - total, "0.00####")
    End Sub

End Class
