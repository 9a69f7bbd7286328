' Sets the captions and unit labels of the well-editing form to match the parent model's
' user-defined fluid name, the metric or field unit choice in UnitsLabel, and the model's
' decline-chart rate basis. UpdateFormLabels reads from GUIWellSegment (its parent model and
' network) and from MyModelEntity, so those must be set before it runs, and it assigns only Text
' properties of controls that must already exist. A small helper marks a text box as not editable.
Imports FUTURES.Core

Partial Class EditWellForm
    Inherits FUTURES.GUI.EditRunEntityForm

    ''' <summary>
    ''' Given the daily gas-rate unit in both unit branches of UpdateFormLabels, like wf1_units4 and
    ''' wf1_units5.
    ''' </summary>
    Public WithEvents wf1_units6 As System.Windows.Forms.Label


#Region "Supporting methods."

    ''' <summary>
    ''' Changes some labels in the form so they are consistent with what type of model.
    ''' </summary>
    Private Sub UpdateFormLabels()
        'Correct some labels if the user-defined fluid in the wells model is not called UDF (e.g. IOR).
        If Me.GUIWellSegment.ParentModel.UdfName = "UserDefinedFluid" Then
            UdfWeightsGroupBox.Text = "Calculation of User-Defined Fluid"
        Else
            UdfWeightsGroupBox.Text = "Calculation of " & Me.GUIWellSegment.ParentModel.UdfName & " (user-defined fluid)"
        End If

        With Me.GUIWellSegment.ParentModel
            ' Oil and water weights share the model's liquid weight units, and produced and lift
            ' gas share its gas weight units.
            UdfOilWeightUnitsLabel.Text = .UdfLiquidWeightUnitsString
            UdfWaterWeightUnitsLabel.Text = .UdfLiquidWeightUnitsString
            UdfProdGasWeightUnitsLabel.Text = .UdfGasWeightUnitsString
            UdfLiftGasWeightUnitsLabel.Text = .UdfGasWeightUnitsString
        End With

        ' With only a Case Else, every network type takes the oil/gas labels; a type needing other
        ' labels would need its own Case placed before Case Else.
        Select Case Me.GUIWellSegment.ParentNetwork.NetworkType
            Case Else 'Assume oil/gas
                ' The metric branch uses bar, sm³ and ksm³, while the other branch uses psi, stb
                ' and kscf; both branches set the same controls, so a label added to one must also
                ' be added to the other.
                If UnitsLabel.IsMetric Then
                    Gpp_A_UnitLabel.Text = "(bar².day)/(cp.ksm³)"

                    Gpp_F_UnitsLabel.Text = "(bar².day²)/(cp.(ksm³)²)"
                    ReservoirToWellShiftLabel.Text = "Reservoir to Well (bar)"
                    WellToTubingShiftLabel.Text = "Well to Tubing (bar)"
                    BhpLimitUnitsLabel.Text = "bara"
                    ThpLimitsUnitsLabel.Text = "bara"
                    ' Metric oil density is a mass density in kg/sm³, whereas the field branch
                    ' uses deg API, so the density-change label follows the same quantity per
                    ' million volume units.
                    OriginalOilDensityUnitsLabel.Text = "kg/sm³"
                    dDensity_dCumUnitsLabel.Text = "kg/sm³ per MM sm³"
                    oilCumAtStartLabel.Text = "Oil (MM sm³)"
                    gasCumAtStartLabel.Text = "Total gas (Bsm³)"
                    waterCumAtStartLabel.Text = "Water (MM sm³)"
                    wf1_units1.Text = "sm³/day"
                    wf1_units2.Text = "sm³/day"
                    wf1_units3.Text = "sm³/day"
                    wf1_units4.Text = "ksm³/day"
                    wf1_units5.Text = "ksm³/day"
                    wf1_units6.Text = "ksm³/day"
                    AbandonmentOilRateUnitsLabel.Text = "sm³/day"
                    AbandonmentGasRateUnitsLabel.Text = "ksm³/day"
                    units7.Text = "ksm³/sm³"
                    MinTglrGroupBox.Text = "Min. Total Gas : Liquid Ratio for gas-lift (ksm³/sm³)"
                    wf1_units7.Text = "ksm³/sm³"
                    equilFGLRunits.Text = "ksm³/sm³"
                    gasBreakStartUnitsLabel.Text = "MM sm³"
                    wf1_units8.Text = "MM sm³"
                    Label27.Text = "Cum oil at plateau start (MM sm³)"
                    PlateauEnd_CutLabel.Text = "Cum oil at plateau end (MM sm³)"
                    Label31.Text = "Cum oil at plateau start (MM sm³)"
                    PlateauEnd_RateLabel.Text = "Cum oil at plateau end (MM sm³)"
                    cumGasAtRateStartLabel.Text = "Cumulative gas at start of decline curve plateau (B sm³)"
                    plateauEnd_GasRateLabel.Text = "Cum gas at plateau end (B sm³)"
                    ' The rate basis comes from MyModelEntity.ParentModel rather than
                    ' GUIWellSegment.ParentModel, and only decides whether the start-rate captions
                    ' say calendar day or operating day.
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        OilRateStartOptionBox.Text = "Oil-rate at prediction start (sm³ per calender day)"
                        GasRateStartOptionBox.Text = "Gas-rate at prediction start (ksm³ per calender day)"
                    Else
                        OilRateStartOptionBox.Text = "Oil-rate at prediction start (sm³ per operating day)"
                        GasRateStartOptionBox.Text = "Gas-rate at prediction start (ksm³ per operating day)"
                    End If
                    gorAtStartLabel.Text = "GOR (ksm³/sm³)"
                    gorAtEndLabel.Text = "GOR at Oil UR (ksm³/sm³)"
                    ' Condensate and water ratios are per ksm³ of gas here, but per MMscf in the
                    ' field branch, a thousand times larger than the kscf used in that branch's
                    ' GOR labels.
                    CgrAtStartLabel.Text = "OGR (sm³/ksm³)"
                    WgrAtStartLabel.Text = "WGR (sm³/ksm³)"
                    CgrAtEndLabel.Text = "OGR (sm³/ksm³)"
                    WgrAtEndLabel.Text = "WGR (sm³/ksm³)"
                Else
                    Gpp_A_UnitLabel.Text = "(psi².day)/(cp.kscf)"

                    Gpp_F_UnitsLabel.Text = "(psi².day²)/(cp.(kscf)²)"
                    ReservoirToWellShiftLabel.Text = "Reservoir to Well (psi)"
                    WellToTubingShiftLabel.Text = "Well to Tubing (psi)"
                    BhpLimitUnitsLabel.Text = "psia"
                    ThpLimitsUnitsLabel.Text = "psia"
                    oilCumAtStartLabel.Text = "Oil (MM stb)"
                    gasCumAtStartLabel.Text = "Total gas (Bscf)"
                    waterCumAtStartLabel.Text = "Water (MM stb)"
                    OriginalOilDensityUnitsLabel.Text = "deg API"
                    dDensity_dCumUnitsLabel.Text = "deg API / MM stb"
                    wf1_units1.Text = "stb/day"
                    wf1_units2.Text = "stb/day"
                    wf1_units3.Text = "stb/day"
                    wf1_units4.Text = "kscf/day"
                    wf1_units5.Text = "kscf/day"
                    wf1_units6.Text = "kscf/day"
                    AbandonmentOilRateUnitsLabel.Text = "stb/day"
                    AbandonmentGasRateUnitsLabel.Text = "kscf/day"
                    units7.Text = "kscf/stb"
                    MinTglrGroupBox.Text = "Min. Total Gas : Liquid Ratio for gas-lift (kscf/stb)"
                    wf1_units7.Text = "kscf/stb"
                    equilFGLRunits.Text = "kscf/stb"
                    gasBreakStartUnitsLabel.Text = "MM stb"
                    wf1_units8.Text = "MM stb"
                    Label27.Text = "Cum oil at plateau start (MM stb)"
                    PlateauEnd_CutLabel.Text = "Cum oil at plateau end (MM stb)"
                    Label31.Text = "Cum oil at plateau start (MM stb)"
                    PlateauEnd_RateLabel.Text = "Cum oil at plateau end (MM stb)"
                    cumGasAtRateStartLabel.Text = "Cumulative gas at start of decline curve plateau (Bscf)"
                    plateauEnd_GasRateLabel.Text = "Cum gas at plateau end (Bscf)"
                    ' Same flag and choice as the metric branch, with stb and kscf in the
                    ' captions.
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        OilRateStartOptionBox.Text = "Oil-rate at prediction start (stb per calender day)"
                        GasRateStartOptionBox.Text = "Gas-rate at prediction start (kscf per calender day)"
                    Else
                        OilRateStartOptionBox.Text = "Oil-rate at prediction start (stb per operating day)"
                        GasRateStartOptionBox.Text = "Gas-rate at prediction start (kscf per operating day)"
                    End If
                    gorAtStartLabel.Text = "GOR (kscf/stb)"
                    gorAtEndLabel.Text = "GOR at Oil UR (kscf/stb)"
                    ' Field OGR and WGR use stb per MMscf, not per kscf as the GOR labels do.
                    CgrAtStartLabel.Text = "OGR (stb/MMscf)"
                    WgrAtStartLabel.Text = "WGR (stb/MMscf)"
                    CgrAtEndLabel.Text = "OGR (stb/MMscf)"
                    WgrAtEndLabel.Text = "WGR (stb/MMscf)"
                End If
        End Select

        ' Power units are read from UnitsLabel properties instead of literals, and are set after
        ' the network-type branch for every network type; oil, water and injected water share the
        ' per-liquid-rate unit, and the gas rows share the per-gas-rate unit.
        With UnitsLabel
            powerBaseLoadUnitsLabel.Text = .PowerRate
            powerForOilUnitsLabel.Text = .PowerPerLiquidRate
            powerForWaterUnitsLabel.Text = .PowerPerLiquidRate
            powerForTotalGasUnitsLabel.Text = .PowerPerGasRate
            powerForLiftGasUnitsLabel.Text = .PowerPerGasRate
            powerForInjWaterUnitsLabel.Text = .PowerPerLiquidRate
            powerForInjGasUnitsLabel.Text = .PowerPerGasRate
        End With

    End Sub


    ''' <summary>
    ''' Puts a placeholder text in the box and disables it so the user cannot type a value; any
    ''' later code that assigns Text to the same box will replace the placeholder.
    ''' </summary>
    Private Sub SetTextBoxUnchangeable(ByRef BoxToSet As TextBox)
        BoxToSet.Text = "<Not changeable>"
        BoxToSet.Enabled = False
    End Sub


#End Region


End Class
