' A modal dialog that works out inflow parameters for one well: either a productivity index
' (liquid or gas) or the gas pseudo-pressure A and F factors. The user picks the input set with
' radio buttons: a measured rate with bottom-hole or tubing-head pressure, permeability-thickness
' and skin, or pressure-squared A/F or C and n back-pressure coefficients. The constructor decides
' which options are available, prefills the pressures and rates from forecast results, historical
' data or the production model, and sets the unit labels. Every text or option change sends
' control to CalculateFromKhSkin, ConvertRate or ConvertParametersToPseudoPressure. Each of these
' converts GUI units to field units and either reports missing input with OK disabled, or writes
' GPP_A, GPP_F or FluidPI and calls ActOnSuccessfulConversion to show the result and enable OK.
Imports FUTURES.Core

Public Class CalculateInflowPerformanceParameters
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' The well whose reservoir, network, pipeline and history feed every calculation. Only the
    ''' constructor that takes a WellProperties sets it, and nearly every property below reads
    ''' through it.
    ''' </summary>
    Friend Well_Properties As WellProperties
    ''' <summary>
    ''' Results in field units. GPP_A, GPP_F and FluidPI start as NaN and are written only on the
    ''' successful path of a calculation. A later failed attempt leaves the earlier values in place,
    ''' so m_ConversionSuccessful is what tells whether they belong to the current inputs.
    ''' </summary>
    Friend GPP_A As Double = Double.NaN
    Friend GPP_F As Double = Double.NaN
    Friend FluidPI As Double = Double.NaN
    ''' <summary>
    ''' Every validation failure sets this to False; only ActOnSuccessfulConversion sets it to True.
    ''' </summary>
    Private m_ConversionSuccessful As Boolean = False   'records whether the calculated parameters are new.
    ''' <summary>
    ''' Set in the constructor when the top pipeline's NALQ exceeds 1. It decides whether lift gas
    ''' is prefilled and whether the lift gas controls are enabled in tubing-head mode.
    ''' </summary>
    Private m_PipelineTableHasLiftGas As Boolean = False
    ''' <summary>
    ''' Unit suffixes for the A and F results, filled in by the constructor and appended in
    ''' ActOnSuccessfulConversion.
    ''' </summary>
    Private m_GppA_units As String
    Private m_GppF_units As String
    ''' <summary>
    ''' True while InitializeComponent runs, so radio-button events raised by the designer code are
    ''' ignored.
    ''' </summary>
    Private m_Initialising As Boolean

    Private ReadOnly Property NetworkType As NetworkTypeList
        Get
            Dim ParentNetworkTreeNode As Node = Well_Properties.Well
            Return ParentNetworkTreeNode.ParentNetwork.NetworkType
        End Get
    End Property

    ''' <summary>
    ''' Makes the pressure drawdown positive for both directions of flow. Production uses reservoir
    ''' minus well pressure as given. Other networks flip the sign, so an injector with reservoir
    ''' pressure 3000 and bottom-hole pressure 3500 gives -1 × (3000 - 3500) = 500.
    ''' </summary>
    Private ReadOnly Property NetworkTypeDrawdownCorrectionFactor As Double
        Get
            Return If(NetworkType = NetworkTypeList.ftProduction, 1.0, -1.0)
        End Get
    End Property

    ''' <summary>
    ''' A gas-rate productivity index is used for gas-only production models and for any well on a
    ''' gas-injection network. Otherwise the liquid index applies.
    ''' </summary>
    Private ReadOnly Property IsGasPI As Boolean
        Get
            Return If(Well_Properties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Or NetworkType = NetworkTypeList.ftGasInjection, True, False)
        End Get
    End Property

    Private ReadOnly Property Reservoir_Properties() As ReservoirProperties
        Get
            Return Well_Properties.ParentReservoirProperties
        End Get
    End Property

    ''' <summary>
    ''' Each GUI-to-field factor multiplies metric input by its constant and leaves field input
    ''' unchanged (factor 1). ConvertRate and ConvertParametersToPseudoPressure apply them before
    ''' any engineering formula, so the results are always in field units.
    ''' </summary>
    Private ReadOnly Property GasRateGuiToFieldFactor As Double
        Get
            Return If(IsMetricUnits, 35.315, 1.0)
        End Get
    End Property

    Private ReadOnly Property LiquidRateGuiToFieldFactor As Double
        Get
            Return If(IsMetricUnits, 6.2898224, 1.0) '6.2898224 is number of stb in a sm3.
        End Get
    End Property

    Private ReadOnly Property PressureGuiToFieldFactor As Double
        Get
            Return If(IsMetricUnits, 14.503774, 1.0)
        End Get
    End Property

    ''' <summary>
    ''' Radial-flow estimate from permeability, thickness and skin, using fixed drainage and
    ''' wellbore radii. It needs no reference pressure, which is why that box is disabled in this
    ''' mode.
    ''' </summary>
    Friend Sub CalculateFromKhSkin()
        Dim k As Double
        If IsNumeric(kTextBox.Text) Then
            k = CDbl(kTextBox.Text)
        Else
            k = Double.NaN
        End If

        Dim h As Double
        If IsNumeric(hTextBox.Text) Then
            ' Only thickness goes through the model's unit conversion. Permeability, skin and
            ' viscosity are taken as typed.
            h = Well_Properties.Well.ParentModel.ConvertFromGuiStringToFieldUnits(hTextBox.Text, PhysicalQuantityList.ftLength, 1.0, 1.0)
        Else
            h = Double.NaN
        End If

        Dim skin As Double
        If IsNumeric(SkinTextBox.Text) Then
            skin = CDbl(SkinTextBox.Text)
        ElseIf String.IsNullOrWhiteSpace(SkinTextBox.Text) Then
            skin = 0
        Else
            skin = Double.NaN
        End If

        Dim vis As Double
        If Well_Properties.InflowEquation = WellProperties.InflowEquationTypes.Linear Then
            If IsNumeric(oilOrGasViscosityTextBox.Text) Then
                vis = CDbl(oilOrGasViscosityTextBox.Text)
            Else
                vis = Double.NaN
            End If
        Else
            ' Viscosity is read only for the linear inflow equation. The placeholder lets the
            ' positive check below pass when the box is hidden or unused.
            vis = Double.MaxValue
        End If


        ' Writing the checks as "Not x > 0" means NaN from an unparsable box fails as well.
        If Not h > 0 Or Not k > 0 Or Double.IsNaN(skin) Or Not vis > 0 Then
            ResultsLabel.Text = "Nothing (you need to supply values to all relevant parameters)"
            m_ConversionSuccessful = False
            OK_Button.Enabled = False
            Exit Sub
        End If

        Dim re As Double = 656.1680005304462D
        Dim rw As Double = 0.3333D
        ' The geometric term ln(re/rw) - 0.75 is about ln(1968.7) - 0.75 ≈ 6.835, so aodp is
        ' roughly 6.835 + skin. A skin below about -6.835 would make it negative, and it is then
        ' held at zero.
        Dim aodp As Double = (Math.Log(re / rw)) - 0.75 + skin
        If aodp < 0 Then
            aodp = 0
        End If
        ' Pseudo-pressure branch: A scales with reservoir temperature and aodp over kh. F uses a
        ' turbulence coefficient that falls with permeability, plus the reservoir gas gravity and
        ' current gas viscosity, and does not depend on skin.
        If Well_Properties.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure Then
            Dim ResTempInRankine As Double = Well_Properties.ParentReservoirProperties.MaterialBalance.ResTempInRankine
            GPP_A = 1422 * ResTempInRankine * aodp / (k * h)
            Dim beta As Double = 2.73 * (10 ^ 10) * (k ^ -1.1045)
            Dim RESgas_Sg As Double = Well_Properties.ParentReservoirProperties.GasComposition.SpecificGravity(0)
            Dim Gas_Vis As Double = Well_Properties.ParentReservoirProperties.MaterialBalance.CurrentGasViscosity
            GPP_F = 0.0000000000031610 * beta * ResTempInRankine * RESgas_Sg / (Gas_Vis * h * h * rw)
        Else
            Dim FVF As Double
            ' Gas wells use the current gas formation volume factor. For oil, a non-positive
            ' factor falls back to 1.2.
            If IsGasPI Then
                FVF = Well_Properties.ParentReservoirProperties.MaterialBalance.CurrentGasFVF
            Else
                FVF = Well_Properties.ParentReservoirProperties.MaterialBalance.OilFVF
                If FVF <= 0 Then
                    FVF = 1.2
                End If
            End If
            ' Example: k = 100, h = 50, skin 0, viscosity 1 and FVF 1.2 give 5000 / (141.21 ×
            ' 6.835 × 1.2) ≈ 4.32.
            FluidPI = k * h / (141.21 * aodp * vis * FVF)
        End If

        ActOnSuccessfulConversion()
    End Sub

    ''' <summary>
    ''' Converts the current flow rate to AOF well inflow effects parameters.
    ''' </summary>
    Friend Sub ConvertRate()
        ' ConvertRate matches one measured operating point: rates plus a reference pressure
        ' (bottom-hole, or tubing-head converted through the pipeline) against reservoir pressure.
        ' Blank oil, water or gas rates are invalid, while a blank lift gas counts as zero.
        Dim OilRate As Double
        If IsNumeric(OilRateTextBox.Text) Then
            OilRate = CDbl(OilRateTextBox.Text)
        Else
            OilRate = Double.NaN
        End If

        Dim WaterRate As Double
        If IsNumeric(WaterRateTextBox.Text) Then
            WaterRate = CDbl(WaterRateTextBox.Text)
        Else
            WaterRate = Double.NaN
        End If

        Dim ProdGasRate As Double
        If IsNumeric(ProdGasRateTextBox.Text) Then
            ProdGasRate = CDbl(ProdGasRateTextBox.Text)
        Else
            ProdGasRate = Double.NaN
        End If

        Dim LiftGasRate As Double
        If IsNumeric(LiftGasRateTextBox.Text) Then
            LiftGasRate = CDbl(LiftGasRateTextBox.Text)
        Else
            LiftGasRate = 0
        End If

        Dim RefPressure As Double
        If IsNumeric(ReferencePressureTextBox.Text) Then
            RefPressure = CDbl(ReferencePressureTextBox.Text)
        Else
            RefPressure = Double.NaN
        End If

        Dim ReservoirPressure As Double
        If IsNumeric(ReservoirPressureTextBox.Text) Then
            ' Reservoir pressure is converted to field units at once. The reference pressure stays
            ' in GUI units because the two modes below convert it in different places.
            ReservoirPressure = CDbl(ReservoirPressureTextBox.Text) * PressureGuiToFieldFactor
        Else
            ReservoirPressure = Double.NaN
        End If

        ' The positive form inside Not makes NaN inputs fail too, and a blank lift gas was already
        ' set to zero. The pseudo-pressure fit divides by the gas rate, so it needs one above zero.
        If Not (RefPressure > 0 And ProdGasRate >= 0 And OilRate >= 0 And WaterRate >= 0 And ReservoirPressure > 0) Or
            (Well_Properties.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure And Not ProdGasRate > 0) Then
            ResultsLabel.Text = "Nothing (you need to supply values to all relevant parameters)"
            m_ConversionSuccessful = False
            OK_Button.Enabled = False
            Exit Sub
        End If

        Dim AsPipFieldUnits As Double
        ' All rates are converted to field units here; oil plus water gives the liquid rate used
        ' for the liquid index.
        Dim TotalGasRateFieldUnits As Double = ProdGasRate * GasRateGuiToFieldFactor
        Dim WaterRate_FieldUnits As Double
        Dim OilRate_FieldUnits As Double
        Dim GasLiftRate_FieldUnits As Double = LiftGasRate * GasRateGuiToFieldFactor
        WaterRate_FieldUnits = WaterRate * LiquidRateGuiToFieldFactor
        OilRate_FieldUnits = OilRate * LiquidRateGuiToFieldFactor

        Dim LiquidRateFieldUnits As Double
        LiquidRateFieldUnits = OilRate_FieldUnits + WaterRate_FieldUnits

        ' In bottom-hole mode the reference pressure is the well pressure itself. In tubing-head
        ' mode the pipeline table turns rates, lift gas and tubing-head pressure into a pressure
        ' array. Element 5 of that array, less the node-to-pipeline datum shift, is used as the
        ' bottom-hole pressure.
        If RateAndBhpRadioButton.Checked Then
            AsPipFieldUnits = RefPressure * PressureGuiToFieldFactor
        Else
            AsPipFieldUnits = Well_Properties.TopPipeline.ManifoldPressureAndDerivatives(OilRate_FieldUnits, TotalGasRateFieldUnits, WaterRate_FieldUnits,
                    PressureGuiToFieldFactor * RefPressure, GasLiftRate_FieldUnits)(5) - Well_Properties.NodeToPipelineDatumShift
        End If

        ' Producers need reservoir pressure above bottom-hole pressure, and injectors need it
        ' below. Equal pressures fail both tests, which keeps the drawdown strictly positive
        ' before it is used as a divisor.
        If NetworkType = NetworkTypeList.ftProduction Then
            If ReservoirPressure <= AsPipFieldUnits Then
                ResultsLabel.Text = "Nothing (reservoir pressure cannot be less than bottom-hole pressure)"
                m_ConversionSuccessful = False
                OK_Button.Enabled = False
                Exit Sub
            End If
        ElseIf ReservoirPressure >= AsPipFieldUnits Then
            ResultsLabel.Text = "Nothing (for injectors, reservoir pressure must be less than bottom-hole pressure)"
            m_ConversionSuccessful = False
            OK_Button.Enabled = False
            Exit Sub
        End If


        ' The stored A and F, or the defaults 1000 and 0.01 when either is not positive, only set
        ' the ratio between A and F. Both are scaled by one factor so that A·q + F·q² equals the
        ' measured pseudo-pressure drop. Example: A = 1000, F = 0.01, q = 1000 gives a denominator
        ' of 1,010,000. A drop of 2,020,000 gives a factor of 2, so A = 2000 and F = 0.02.
        If Well_Properties.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure Then
            Dim Pr_Psi As Double

            Dim Asep1 As Double = Reservoir_Properties.MaterialBalance.PseudoPressure(AsPipFieldUnits)
            Pr_Psi = Reservoir_Properties.MaterialBalance.PseudoPressure(ReservoirPressure)

            Dim DeltaPseudoPressure As Double = NetworkTypeDrawdownCorrectionFactor * (Pr_Psi - Asep1)
            Dim A, F, Qg_FieldUnits As Double
            If Well_Properties.GPP_A > 0 And Well_Properties.GPP_F > 0 Then
                A = Well_Properties.GPP_A
                F = Well_Properties.GPP_F
            Else
                A = 1000
                F = 0.01
            End If
            Qg_FieldUnits = DeltaPseudoPressure / (A * TotalGasRateFieldUnits + F * TotalGasRateFieldUnits * TotalGasRateFieldUnits)

            GPP_A = Qg_FieldUnits * A
            GPP_F = Qg_FieldUnits * F
        ElseIf IsGasPI Then
            ' Straight-line gas index: for example 5000 divided by a drawdown of 3000 - 2000 gives
            ' 5 per unit pressure.
            FluidPI = TotalGasRateFieldUnits / (NetworkTypeDrawdownCorrectionFactor * (ReservoirPressure - AsPipFieldUnits))
        Else
            Dim BubblePointPressure As Double = Reservoir_Properties.MaterialBalance.BubblePointPressure
            ' A positive bubble point on a producer uses the Vogel index from the shared Well
            ' routine. Injectors and reservoirs without a bubble point use rate over drawdown.
            If NetworkType = NetworkTypeList.ftProduction And BubblePointPressure > 0 Then
                FluidPI = Well.Vogel_ProductivityIndex(ReservoirPressure, BubblePointPressure, AsPipFieldUnits, LiquidRateFieldUnits)
            Else
                FluidPI = LiquidRateFieldUnits / (NetworkTypeDrawdownCorrectionFactor * (ReservoirPressure - AsPipFieldUnits))
            End If
        End If

        ActOnSuccessfulConversion()
    End Sub


    ''' <summary>
    ''' Turns back-pressure coefficients into pseudo-pressure A and F. It evaluates the entered
    ''' equation at two pressures and fits a straight line Δm/q = A + F·q through the two points.
    ''' Here the reference pressure box plays the role of reservoir pressure. The constructor
    ''' disables the two option buttons that lead here unless the well uses the pseudo-pressure
    ''' equation.
    ''' </summary>
    Friend Sub ConvertParametersToPseudoPressure()

        Dim RefPressureGuiUnits As Double
        If IsNumeric(ReferencePressureTextBox.Text) Then
            RefPressureGuiUnits = CDbl(ReferencePressureTextBox.Text)
        Else
            RefPressureGuiUnits = Double.NaN
        End If

        Dim APSAguiUnits As Double
        If IsNumeric(A_TextBox.Text) Then
            APSAguiUnits = CDbl(A_TextBox.Text)
        Else
            APSAguiUnits = Double.NaN
        End If

        Dim FaguiUnits As Double
        If IsNumeric(F_TextBox.Text) Then
            FaguiUnits = CDbl(F_TextBox.Text)
        Else
            FaguiUnits = Double.NaN
        End If

        Dim CaguiUnits As Double
        If IsNumeric(C_TextBox.Text) Then
            CaguiUnits = CDbl(C_TextBox.Text)
        Else
            CaguiUnits = Double.NaN
        End If

        Dim NaguiUnits As Double
        If IsNumeric(n_TextBox.Text) Then
            NaguiUnits = CDbl(n_TextBox.Text)
        Else
            NaguiUnits = Double.NaN
        End If

        Dim IsBadData As Boolean = False
        ' The reference pressure must be positive in both modes. Pressure-squared needs A > 0 and
        ' F ≥ 0, and C and n both need to be positive.
        If Not RefPressureGuiUnits > 0 Then
            IsBadData = True
        End If
        If PressureSquaredRadioButton.Checked Then
            If Not (APSAguiUnits > 0 And FaguiUnits >= 0) Then
                IsBadData = True
            End If
        Else
            If Not (CaguiUnits > 0 And NaguiUnits > 0) Then
                IsBadData = True
            End If
        End If
        If IsBadData Then

            ResultsLabel.Text = "Nothing (you need to supply values to all relevant parameters)"
            m_ConversionSuccessful = False
            OK_Button.Enabled = False
            Exit Sub
        End If


        ' The two sample pressures are 80% and 60% of the reference pressure, so both drawdowns
        ' are positive and give two distinct rates for the fit.
        Dim PressureLessTwoArray(1) As Double
        PressureLessTwoArray(0) = 0.8 * RefPressureGuiUnits
        PressureLessTwoArray(1) = 0.6 * RefPressureGuiUnits

        Dim RefPressureFieldUnits As Double

        RefPressureFieldUnits = PressureGuiToFieldFactor * RefPressureGuiUnits
        Dim TotalGasRateArray(1) As Double
        Dim PressureLessTwoArrayDoub(1) As Double
        Dim TotalGasRateArrayDoub(1) As Double
        Dim ReservoirPressureLessPressureSquaredOverTotalGasRateArrayDoub As Double()
        Dim i As Integer

        Dim F As Double
        Dim A As Double
        Dim C As Double
        Dim n As Double

        If PressureSquaredRadioButton.Checked Then
            F = FaguiUnits
            A = APSAguiUnits
            For i = 0 To 1
                ' Here C holds p² - pr², which is negative, and the positive root of F·q² + A·q +
                ' C = 0 gives the rate. Example: pr = 1000 and p = 800 give C = -360,000. With A =
                ' 100 and F = 0.01 the rate is (-100 + √24,400) / 0.02 ≈ 2810.
                C = (PressureLessTwoArray(i) + RefPressureGuiUnits) * (PressureLessTwoArray(i) - RefPressureGuiUnits)

                If F <> 0 Then
                    TotalGasRateArray(i) = (-A + Math.Sqrt(A * A - 4 * F * C)) / (2 * F)
                Else
                    ' With no turbulence term the equation is linear: the same case with F = 0
                    ' gives 360,000 / 100 = 3600.
                    TotalGasRateArray(i) = -C / A
                End If

            Next
        Else
            C = CaguiUnits
            n = NaguiUnits
            For i = 0 To 1
                ' Rate = C·(pr² - p²)^n. For example C = 0.01 and n = 1 give 3600 at 800 and 6400
                ' at 600 when pr is 1000.
                TotalGasRateArray(i) = C * ((PressureLessTwoArray(i) + RefPressureGuiUnits) * (RefPressureGuiUnits - PressureLessTwoArray(i))) ^ n

            Next
        End If

        For i = 0 To 1
            PressureLessTwoArrayDoub(i) = PressureGuiToFieldFactor * PressureLessTwoArray(i)  'convert all pressures and rates to field units (otherwise slope numbers will be difficult to use in the forecast.
            TotalGasRateArrayDoub(i) = GasRateGuiToFieldFactor * TotalGasRateArray(i)

        Next

        ReDim ReservoirPressureLessPressureSquaredOverTotalGasRateArrayDoub(1)

        Dim ReservoirPressurePseudo As Double
        Dim PressureLessTwoPseudo As Double
        ' The pseudo-pressure drop from the reference pressure to each sample pressure, divided by
        ' that sample's field-unit rate, gives the two y values of the fit.
        ReservoirPressurePseudo = Reservoir_Properties.MaterialBalance.PseudoPressure(RefPressureFieldUnits)
        For i = 0 To 1
            PressureLessTwoPseudo = Reservoir_Properties.MaterialBalance.PseudoPressure(PressureLessTwoArrayDoub(i))
            ReservoirPressureLessPressureSquaredOverTotalGasRateArrayDoub(i) = (ReservoirPressurePseudo - PressureLessTwoPseudo) / TotalGasRateArrayDoub(i)
        Next

        ' The slope of the line is F. For example, y values of 10 at q = 1000 and 12 at q = 2000
        ' give F = 0.002.
        GPP_F = (ReservoirPressureLessPressureSquaredOverTotalGasRateArrayDoub(1) - ReservoirPressureLessPressureSquaredOverTotalGasRateArrayDoub(0)) / (TotalGasRateArrayDoub(1) - TotalGasRateArrayDoub(0))

        ' A negative or NaN slope is set to zero, so F is never negative. A is then taken from the
        ' first point alone.
        If Not GPP_F > 0 Then
            GPP_F = 0
        End If

        ' The intercept through the first point is A: in the example above, 10 - 0.002 × 1000 = 8.
        GPP_A = ReservoirPressureLessPressureSquaredOverTotalGasRateArrayDoub(0) - GPP_F * TotalGasRateArrayDoub(0)

        ActOnSuccessfulConversion()
    End Sub

    ''' <summary>
    ''' Shared ending for all three calculations. It marks success, formats the result in GUI units
    ''' to 12 significant digits, and enables OK. Which result is shown depends on the inflow
    ''' equation and gas type, not on the mode that produced it.
    ''' </summary>
    Private Sub ActOnSuccessfulConversion()
        m_ConversionSuccessful = True

        If Well_Properties.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure Then
            ResultsLabel.Text = "A = " & Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(GPP_A, PhysicalQuantityList.ftGpp_A, 1.0, 1.0, "G12", 0) & " " & m_GppA_units & vbLf & vbLf &
                                "F = " & Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(GPP_F, PhysicalQuantityList.ftGpp_F, 1.0, 1.0, "G12", 0) & " " & m_GppF_units
        ElseIf IsGasPI Then
            ResultsLabel.Text = "Gas Productivity Index = " & Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(FluidPI, PhysicalQuantityList.ftGasProdIndex, 1.0, 1.0, "G12", 0) & " " & GasPI_Units

        Else
            ResultsLabel.Text = "Liquid Productivity Index = " & Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(FluidPI, PhysicalQuantityList.ftLiquidProdIndex, 1.0, 1.0, "G12", 0) & " " & LiquidPI_Units
        End If


        OK_Button.Enabled = True

    End Sub


    Sub New()
        ' The flag keeps OptionRadioButton_CheckedChanged from acting while the designer sets
        ' initial control states.
        m_Initialising = True
        InitializeComponent()
        m_Initialising = False
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="WellProps">WellProperties object</param>
    Sub New(ByVal WellProps As WellProperties)
        Try
            m_Initialising = True
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            m_Initialising = False
            ' Add any initialization after the InitializeComponent() call.
            Me.Well_Properties = WellProps

            ' Tubing-head mode is offered only when the well has a top pipeline and calculates
            ' pressures; otherwise bottom-hole mode is forced. m_Initialising is already False
            ' here, so checking a button runs the option handler and tries a calculation before
            ' any box has been prefilled.
            If Well_Properties.TopPipeline IsNot Nothing And Well_Properties.IsCalculatingPressures Then
                RateAndThpRadioButton.Enabled = True
                RateAndThpRadioButton.Checked = True 'Triggers CheckedChanged event.
                ' More than one NALQ entry in the pipeline table means lift gas affects the
                ' pipeline pressure, so lift gas is prefilled and editable.
                If Well_Properties.TopPipeline.NALQ > 1 Then
                    m_PipelineTableHasLiftGas = True

                End If
            Else
                RateAndThpRadioButton.Enabled = False
                RateAndBhpRadioButton.Checked = True
            End If

            Dim Model As Model = Well_Properties.Well.ParentModel
            Dim Proj As Project = Me.Well_Properties.Well.Project

            ' Looks for a forecast definition whose run belongs to this well's scenario and whose
            ' project is either absent from the run or included in it. The search stops at the
            ' first match.
            Dim FR As ForecastRun
            For Each ForecastDef As ForecastDefinition In Model.ForecastDefinitions
                If ForecastDef.ForecastRun IsNot Nothing Then
                    FR = ForecastDef.ForecastRun
                    If ForecastDef.ScenarioRun Is Well_Properties.ParentScenario Then
                        Dim ProjectInForecast As Project
                        If Proj IsNot Nothing Then
                            ProjectInForecast = FR.ProjectFoundFromName(Proj.Name, False)
                        End If
                        If ProjectInForecast Is Nothing OrElse ProjectInForecast.IncludedInForecast Then
                            Exit For
                        End If
                    End If
                End If
            Next

            ' The default pressures are the reservoir pressure and, for the reference, the
            ' tubing-head limit or manifold limit to match the chosen mode.
            Dim Pres As Double = Reservoir_Properties.Pressure
            Dim RefPres As Double
            If RateAndThpRadioButton.Enabled Then
                RefPres = Well_Properties.ThpLimit
            Else
                RefPres = Well_Properties.ManifoldPressureLimit
            End If
            ' An unset limit falls back to the network boundary pressure.
            If Double.IsNaN(RefPres) Then
                RefPres = Well_Properties.ParentNetworkProperties.BoundaryPressure
            End If

            ' When a forecast run holds this well, the first positive pressure in its reporting
            ' profile replaces the reference pressure. That is the outlet pressure in tubing-head
            ' mode, otherwise the reservoir or inlet pressure. A positive local reservoir pressure
            ' at the same step replaces the reservoir pressure.
            If FR IsNot Nothing Then

                Dim ForecastWell As Well

                ForecastWell = FR.WellSegmentFoundFromName(Well_Properties.Name, False)
                If ForecastWell IsNot Nothing Then
                    Dim Press() As Double
                    If RateAndThpRadioButton.Enabled Then
                        Press = ForecastWell.ReportingProfile.OutPressure
                    Else
                        Press = ForecastWell.ReportingProfile.ReservoirOrInPressure
                    End If

                    Dim UpperBound As Integer = Press.GetUpperBound(0)
                    Dim StartDate As Date = FR.StartDate
                    Dim date0 As Date
                    Dim PresH As Double
                    For i As Integer = 0 To UpperBound
                        Dim p As Double = Press(i)
                        If p > 0 Then
                            RefPres = p
                            date0 = ForecastWell.ReportingProfile.Dates(i)
                            PresH = ForecastWell.ReportingProfile.LocalReservoirPressure(i)
                            If PresH > 0 Then
                                Pres = PresH
                            End If
                            Exit For
                        End If
                    Next i
                End If

            End If


            ' Each box assignment fires ParameterTextBox_TextChanged and reruns the current
            ' calculation. Early runs see incomplete input and report it; the calculation
            ' completes once the last rate box is filled.
            ReferencePressureTextBox.Text = Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(RefPres, PhysicalQuantityList.ftPressure, 1.0, 1.0, "G12", 0)
            ' The reservoir pressure is shown at the well datum by adding the reservoir-to-well
            ' datum shift.
            ReservoirPressureTextBox.Text = Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(Pres + Well_Properties.ReservoirWellDatumShift, PhysicalQuantityList.ftPressure, 1.0, 1.0, "G12", 0)

            Dim PotentialGasRate As Double
            Dim PotentialOilRate As Double
            Dim PotentialWaterRate As Double
            Dim LiftGas As Double
            ' Without a historical record before the prediction start, potential rates from the
            ' production model are used. Otherwise the first entry of the last historical record's
            ' per-production-day rates is used.
            If Well_Properties.Well.LastHistoricalPriorToStart.NoDataFound Then
                PotentialGasRate = Well_Properties.ProductionModel.PotentialGasRateAtPredictionStart()
                PotentialOilRate = Well_Properties.ProductionModel.PotentialOilRateAtPredictionStart()
                PotentialWaterRate = Well_Properties.ProductionModel.PotentialWaterRateAtPredictionStart()
                ' Lift gas is prefilled only when the pipeline table uses it; a NaN constraint
                ' gives zero.
                If m_PipelineTableHasLiftGas And Not Double.IsNaN(Well_Properties.LiftGasConstraint) Then
                    LiftGas = Well_Properties.LiftGasConstraint
                Else
                    LiftGas = 0
                End If
            Else
                PotentialGasRate = Well_Properties.Well.LastHistoricalPriorToStart.ProdGas.RatePerProductionDay(0)
                PotentialOilRate = Well_Properties.Well.LastHistoricalPriorToStart.Oil.RatePerProductionDay(0)
                PotentialWaterRate = Well_Properties.Well.LastHistoricalPriorToStart.Water.RatePerProductionDay(0)
                If m_PipelineTableHasLiftGas Then
                    LiftGas = Well_Properties.Well.LastHistoricalPriorToStart.LiftGas.RatePerProductionDay(0)

                Else
                    LiftGas = 0
                End If


            End If
            ProdGasRateTextBox.Text = Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(PotentialGasRate, PhysicalQuantityList.ftGasRate, 0.001, 1.0, "G12", 0)
            LiftGasRateTextBox.Text = Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(LiftGas, PhysicalQuantityList.ftGasRate, 0.001, 1.0, "G12", 0)


            OilRateTextBox.Text = Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(PotentialOilRate, PhysicalQuantityList.ftLiquidRate, 1.0, 1.0, "G12", 0)
            WaterRateTextBox.Text = Well_Properties.Well.ParentModel.ConvertFromFieldToGuiUnitsString(PotentialWaterRate, PhysicalQuantityList.ftLiquidRate, 1.0, 1.0, "G12", 0)

            ''''NOne of remainder regarded as essential and unlikely to throw exception - ok.

            If Well_Properties.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure Then
                ' Pseudo-pressure wells relabel the oil rate as condensate and hide viscosity,
                ' which CalculateFromKhSkin does not read for this equation.
                Text = "Calculate gas pseudo-pressure A and F factors"
                OilRateLabel.Text = "Condensate"
                ' A warning is shown when the reservoir gas composition's first Other entry
                ' exceeds 0.05, because the Z-factors behind PseudoPressure come from that
                ' composition.
                If Reservoir_Properties.GasComposition.Other(0) > 0.05 Then
                    EvvezoTaskDialog.EvvezoMsgBox("Warning - The conversion of gas inflow parameters uses Z-factors calculated from the reservoir gas composition, but this appears to be incompletely defined. Any pseudo-pressure parameters calculated may be inexact. ", MsgBoxStyle.Exclamation, "Incomplete reservoir gas composition")
                End If
                oilOrGasViscosityLabel.Visible = False
                oilOrGasViscosityTextBox.Visible = False
                oilOrGasViscosityUnitsLabel.Visible = False

            Else
                If IsGasPI Then
                    Text = "Calculate Gas Productivity Index"
                    oilOrGasViscosityLabel.Text = "Gas viscosity"
                    ' For a gas index the viscosity box is prefilled with the current gas
                    ' viscosity. The oil viscosity box is left for the user.
                    oilOrGasViscosityTextBox.Text = Well_Properties.ParentReservoirProperties.MaterialBalance.CurrentGasViscosity.ToString
                Else
                    Text = "Calculate Liquid Productivity Index"
                    oilOrGasViscosityLabel.Text = "Oil viscosity"
                End If

                ' Back-pressure coefficient modes only produce A and F, so they are disabled when
                ' a productivity index is wanted.
                C_and_n_RadioButton.Enabled = False
                PressureSquaredRadioButton.Enabled = False
            End If


            ' Only the labels change with units. The numbers in the boxes come from the model's
            ' own conversion, and the GUI-to-field factors above undo it when reading.
            If IsMetricUnits Then
                A_units_Label.Text = "(bar².day) / (ksm³)"
                F_units_Label.Text = "(bar².day²) / ((ksm³)²)"
                C_units_Label.Text = "ksm³ / (day.(bar²)^n) "
                RefPressureUnitsLabel.Text = "bara"
                ReservoirPressureUnitsLabel.Text = "bara"
                m_GppA_units = " (bar².day)/(cp.ksm³)"
                m_GppF_units = " (bar².day²)/(cp.(ksm³)²)"
                hUnitsLabel.Text = "m"

                ProdGasRateUnitsLabel.Text = "ksm³ / op. day"
                LiftGasRateUnitsLabel.Text = "ksm³ / op. day"
                OilRateUnitsLabel.Text = "sm³ / op. day"
                WaterRateUnitsLabel.Text = "sm³ / op. day"

            Else
                A_units_Label.Text = "(psi².day) / (kscf)"
                F_units_Label.Text = "(psi².day²) / ((kscf)²)"
                C_units_Label.Text = "kscf / (day.(psi²)^n) "
                RefPressureUnitsLabel.Text = "psia"
                ReservoirPressureUnitsLabel.Text = "psia"
                m_GppA_units = " (psi².day)/(cp.kscf)"
                m_GppF_units = " (psi².day²)/(cp.(kscf)²)"
                hUnitsLabel.Text = "ft"

                ProdGasRateUnitsLabel.Text = "kscf / op. day"
                LiftGasRateUnitsLabel.Text = "kscf / op. day"
                OilRateUnitsLabel.Text = "stb / op. day"
                WaterRateUnitsLabel.Text = "stb / op. day"
            End If


        Catch ex As Exception
            ' Any failure while loading is reported through the shared GUI error handler, naming
            ' the well when one was passed in.
            Dim p As String
            If WellProps IsNot Nothing Then
                p = "Error occurred with Well '" & WellProps.Well.Name & "' Please contact Northwind Software - tel +00 00 0000 0000 or email support@northwind.example. "
            Else
                p = "Error in finding Well. Please contact Northwind Software - tel +00 00 0000 0000 or email support@northwind.example. "

            End If
            Utilities.ErrorsFromGUI(True, ex, p, Nothing)
        Finally
            ' The option-dependent enabling is always applied, even after a load error, and an
            ' error inside it is ignored so the dialog can still open.
            Try
                SetLabelsAndEnablingForOptionRadioButtons()
            Catch ex As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' True only when the most recent calculation attempt finished and produced the values now held
    ''' in GPP_A, GPP_F or FluidPI.
    ''' </summary>
    Public ReadOnly Property ConversionSuccessful As Boolean
        Get
            Return m_ConversionSuccessful
        End Get
    End Property

    Private ReadOnly Property IsMetricUnits As Boolean
        Get
            ' Metric is chosen only when the model's Units string is exactly "Metric"; any other
            ' value means field units.
            Return If(Reservoir_Properties.ParentModel.Units = "Metric", True, False)
        End Get
    End Property

    Private ReadOnly Property GasPI_Units As String
        Get

            Return If(IsMetricUnits, "ksm³/day/bar", "kscf/day/psi")
        End Get
    End Property

    Private ReadOnly Property LiquidPI_Units As String
        Get
            Return If(IsMetricUnits, "sm³/day/bar", "stb/day/psi")
        End Get


    End Property


    ''' <summary>
    ''' Any parameter edit reruns the calculation for the selected mode. The dispatch order matches
    ''' OptionRadioButton_CheckedChanged: either coefficient mode first, then kh and skin, then the
    ''' two rate modes.
    ''' </summary>
    Private Sub ParameterTextBox_TextChanged(sender As Object, e As EventArgs) Handles hTextBox.TextChanged, kTextBox.TextChanged, SkinTextBox.TextChanged,
        A_TextBox.TextChanged, F_TextBox.TextChanged, ReferencePressureTextBox.TextChanged, C_TextBox.TextChanged, n_TextBox.TextChanged,
        OilRateTextBox.TextChanged, WaterRateTextBox.TextChanged, ProdGasRateTextBox.TextChanged, LiftGasRateTextBox.TextChanged, ReservoirPressureTextBox.TextChanged, oilOrGasViscosityTextBox.TextChanged
        Try
            If C_and_n_RadioButton.Checked Or PressureSquaredRadioButton.Checked Then
                ConvertParametersToPseudoPressure()
            ElseIf khAndSkinRadioButton.Checked Then
                CalculateFromKhSkin()
            Else
                ConvertRate()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' OK is enabled only after a successful calculation, so closing with OK leaves the latest
    ''' results in the Friend fields.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Try
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Cancel closes with a Cancel result; fields from any earlier successful calculation keep
    ''' their values.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Try
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sets labels and enabling for the selected option. Everything is first reset to a disabled
    ''' state, with the reference pressure enabled, and then only the selected mode's group is
    ''' enabled.
    ''' </summary>
    Private Sub SetLabelsAndEnablingForOptionRadioButtons()
        RefPressureLabel.Text = "Reference Pressure"
        RequirdRateGroupBox.Text = "Required Rate"

        RequirdRateGroupBox.Enabled = False
        PressureSquaredGroupBox.Enabled = False
        C_and_n_GroupBox.Enabled = False
        KhGroupBox.Enabled = False
        RefPressureLabel.Enabled = True
        ReferencePressureTextBox.Enabled = True
        RefPressureUnitsLabel.Enabled = True
        If PressureSquaredRadioButton.Checked Then
            PressureSquaredGroupBox.Enabled = True
        ElseIf C_and_n_RadioButton.Checked Then
            C_and_n_GroupBox.Enabled = True
        ElseIf khAndSkinRadioButton.Checked Then
            ' The kh and skin calculation does not use a reference pressure, so its label, box and
            ' units are disabled.
            KhGroupBox.Enabled = True
            RefPressureLabel.Enabled = False
            ReferencePressureTextBox.Enabled = False
            RefPressureUnitsLabel.Enabled = False
        Else

            RequirdRateGroupBox.Enabled = True

            ' Lift gas is enabled only in tubing-head mode with a lift-gas pipeline table. Only
            ' that branch of ConvertRate passes lift gas to the pipeline.
            SetLiftGasControlEnabling(False)
            If RateAndThpRadioButton.Checked Then
                RefPressureLabel.Text = "THP"
                If m_PipelineTableHasLiftGas Then
                    SetLiftGasControlEnabling(True)
                End If
            Else
                RefPressureLabel.Text = "BHP"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the lift gas label, box and units label together.
    ''' </summary>
    Private Sub SetLiftGasControlEnabling(ByVal IsEnable As Boolean)
        LiftGasRateLabel.Enabled = IsEnable
        LiftGasRateTextBox.Enabled = IsEnable
        LiftGasRateUnitsLabel.Enabled = IsEnable
    End Sub

    ''' <summary>
    ''' Runs once per actual selection, refreshing the enabling and then recalculating for the new
    ''' mode.
    ''' </summary>
    Private Sub OptionRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles C_and_n_RadioButton.CheckedChanged, PressureSquaredRadioButton.CheckedChanged,
    RateAndThpRadioButton.CheckedChanged, RateAndBhpRadioButton.CheckedChanged, khAndSkinRadioButton.CheckedChanged
        Try
            If m_Initialising Then Exit Sub
            If Not DirectCast(sender, RadioButton).Checked Then Exit Sub 'because each change of selection triggers two events, one for the previously checked radio button, one for the now selected radio button. We only care about but not both. We arbitrarily choose the one becoming checked and ignore the one being unchecked.

            SetLabelsAndEnablingForOptionRadioButtons()

            If C_and_n_RadioButton.Checked Or PressureSquaredRadioButton.Checked Then
                ConvertParametersToPseudoPressure()
            ElseIf khAndSkinRadioButton.Checked Then
                CalculateFromKhSkin()
            Else
                ConvertRate()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
End Class
