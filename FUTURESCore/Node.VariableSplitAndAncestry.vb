Option Strict On
Option Explicit On
Option Infer Off


Imports FUTURESCore.FUTUREApplication
Imports MindFusion.Diagramming
Imports System.Drawing

Imports MathNet.Numerics.LinearAlgebra.Solvers

Partial Public Class Node
    Inherits Activity


#Region "Set-up Variable Split Expressions"

    ''' <summary>
    ''' Adds the oil mass carried to the step-parent as a density times the step-parent oil rate
    ''' expression. Nothing is added when composition is not tracked or the step-parent cannot
    ''' take oil.
    ''' </summary>
    Private Sub SetUpOilMassExpressionsInVariableSplit()
        If ParentModel.TrackOilAndGasComposition = False OrElse StepParentNode.IsCapableOfReceivingFlow.Oil = False Then
            Exit Sub
        End If

        If ParentNode.IsCapableOfReceivingFlow.Oil = False Then
            'There is no oil to this node - make it equal to the mass from the child nodes
            RateToFromStepParentCompositionExpresssions.OilMass = RateCompositionExpressions.OilMass
            Exit Sub
        End If

        Dim OilDensity As Double 'te/m3
        ' With no calculated oil rate, density is the surface density of each well weighted by
        ' its potential oil rate, OFR * MaxFluidRateCD.
        If RatesCD.Oil <= 0.0 Then
            'Use weighted oil densities of each of the wells in turn            
            Dim TotalOilRatePerWell As Double 'm3/day
            Dim TotalOilMassAllWells As Double 'te/day
            Dim TotalOilRateAllWells As Double 'm3/day
            For Each Well As Well In ProducibleWellSegments
                If Double.IsNaN(Well.MaxFluidRateCD) = False Then
                    TotalOilRatePerWell = Well.OFR * Well.MaxFluidRateCD 'm3/day
                    TotalOilRateAllWells += TotalOilRatePerWell
                    ' The 0.001 turns kg/m3 into te/m3. Example: 100 m3/day at 850 and 300
                    ' m3/day at 800 give 325 te over 400 m3, or 0.8125 te/m3.
                    TotalOilMassAllWells += TotalOilRatePerWell * Well.ParentReservoir.ForecastProperties.OilComposition.OilDensityAtSurface_Metric(0) * 0.001
                End If
            Next
            ' If no well has a positive potential oil rate, the density stays 0 and the range
            ' check below adds nothing.
            If TotalOilRateAllWells > 0.0 Then
                OilDensity = TotalOilMassAllWells / TotalOilRateAllWells
            End If
        Else
            OilDensity = OilMassCDRate / RatesCD.Oil
        End If


        'add to the total oil mass
        If OilDensity > 0.1 And OilDensity < 2.0 Then
            ' Only densities between 0.1 and 2.0 te/m3 are used. A zero or NaN density leaves
            ' the oil mass without a step-parent term.
            RateToFromStepParentCompositionExpresssions.OilMass.AddLinearExpression(OilDensity, RateToFromStepParentExpressions.Oil)
        End If


    End Sub

    ''' <summary>
    ''' Builds prior gas composition estimates from the wells' potential rates (MaxFluidRateCD),
    ''' for use when the node has no calculated gas rate. Wells with a NaN MaxFluidRateCD are
    ''' left out.
    ''' </summary>
    Private Sub SetUpGasCompositionPriorEstimatesFromWellPotentials()
        Dim GasRateFromLiftWithoutDischarge As Double 'm3/day
        Dim TotalGasRate As Double 'm3/day
        Dim CO2GasRate As Double 'm3/day
        Dim H2SGasRate As Double '(m3/day)
        Dim OtherGasRate As Double '(m3/day) - need to consider entrained air in water
        ' Sized 0 to 7, but only indices 1 to 7 are used.
        Dim CiGasRate(7) As Double 'm3/day
        Dim N2GasRate As Double '(m3/day) - need to consider entrained air in water
        Dim GasMassRate As Double 'te/day

        For Each Well As Well In ProducibleWellSegments
            If Double.IsNaN(Well.MaxFluidRateCD) = False Then
                Dim TotalGasRateForWell As Double = Well.MaxFluidRateCD * Well.PGFR 'm3/day
                TotalGasRate += TotalGasRateForWell
                CO2GasRate += TotalGasRateForWell * Well.ParentReservoir.ForecastProperties.GasComposition.CO2
                H2SGasRate += TotalGasRateForWell * Well.ParentReservoir.ForecastProperties.GasComposition.H2S
                OtherGasRate += TotalGasRateForWell * Well.ParentReservoir.ForecastProperties.GasComposition.Other
                For GasComponentIndex As Integer = 1 To 7
                    CiGasRate(GasComponentIndex) += TotalGasRateForWell * Well.ParentReservoir.ForecastProperties.GasComposition.C(GasComponentIndex, 0)
                Next
                N2GasRate += TotalGasRateForWell * Well.ParentReservoir.ForecastProperties.GasComposition.N2
                ' Sums volume times specific gravity, so the prior specific gravity is this
                ' sum divided by the total including lift gas.
                GasMassRate += TotalGasRateForWell * Well.ParentReservoir.ForecastProperties.GasComposition.SpecificGravity

                Dim ProducedWater As Double = Well.OFR + Well.WFR 'm3/m3
                If ProducedWater > 0.0 Then
                    ' ProducedWater here is the oil plus water fraction, so StandardGOR is
                    ' produced gas per unit of that liquid.
                    Dim StandardGOR As Double = Well.PGFR / ProducedWater 'm3/m3, produced GOR
                    Dim CurrentGOR As Double = Well.GasLiftMinimumTGLR(False) '[TotalGas] = [ProdWater] * StandardGOR + [TopUpLift]
                    'Ensure the gas rate within our total gas rate uses the standard GOR, but limit the addition by [TopUp_Lift]
                    If CurrentGOR > StandardGOR Then
                        'need to see if the current gas lift rate set by the user is limited by [TopUp Lift] so add this 
                        'the rate is restricted by [TopUp_Lift] so get the difference between the required total gas rate and this
                        'ie add top-up lift
                        Dim TopUpLiftRateForWell As Double = (CurrentGOR - StandardGOR) * Well.MaxFluidRateCD 'm3/day
                        ' Top-up lift is the gas above the standard GOR. A current GOR of 150
                        ' against 100 at 10 m3/day gives 500 m3/day, capped at the well's
                        ' maximum lift gas rate.
                        If TopUpLiftRateForWell > Well.MaxLiftGasRateInCalculations(False) Then TopUpLiftRateForWell = Well.MaxLiftGasRateInCalculations(False)
                        GasRateFromLiftWithoutDischarge += TopUpLiftRateForWell
                    End If
                End If
            End If
        Next

        ' Lift gas enters the total but none of the component sums, so the fractions below add
        ' up to the produced gas fraction, not 1. Example: 1000 m3/day of well gas with 2% CO2
        ' plus 250 m3/day of top-up lift gives a total of 1250, a PGTGR of 0.8 and a CO2
        ' fraction of 0.016.
        m_PriorEstOfTotalGasRate = GasRateFromLiftWithoutDischarge + TotalGasRate
        ' Before any calculated results exist, half of the total gas is assumed to go to the
        ' step-parent.
        m_PriorEstOfTotalGasToStepParentRate = 0.5 * m_PriorEstOfTotalGasRate

        If m_PriorEstOfTotalGasRate > 0.0 Then
            m_PriorEstOfPGTGR = TotalGasRate / m_PriorEstOfTotalGasRate
            m_PriorEstOfCO2TGR = CO2GasRate / m_PriorEstOfTotalGasRate
            m_PriorEstOfH2STGR = H2SGasRate / m_PriorEstOfTotalGasRate
            m_PriorEstOfOtherTGR = OtherGasRate / m_PriorEstOfTotalGasRate
            For GasComponentIndex As Integer = 1 To 7
                m_PriorEstOfCiTGR(GasComponentIndex) = CiGasRate(GasComponentIndex) / m_PriorEstOfTotalGasRate
            Next
            m_PriorEstOfN2TGR = N2GasRate / m_PriorEstOfTotalGasRate
            m_PriorEstOfGasSpecificGravity = GasMassRate / m_PriorEstOfTotalGasRate
        Else
            ' With no gas potential at all, the gas is taken as all produced gas with
            ' m_PriorEstOfCiTGR(1) at 1, so the split still has a nonzero fraction. Every
            ' other fraction and the specific gravity keep the values they already had.
            m_PriorEstOfPGTGR = 1.0
            m_PriorEstOfCiTGR(1) = 1.0
        End If
    End Sub

    ''' <summary>
    ''' Adds produced gas and gas component terms to the step-parent flows. It is skipped when
    ''' produced gas is indeterminate and composition is not tracked, or when the step-parent
    ''' cannot take gas.
    ''' </summary>
    Private Sub SetUpGasComponentExpressionsInVariableSplit()
        If (ProdGasIsIndeterminate = False Or ParentModel.TrackOilAndGasComposition) = False OrElse StepParentNode.IsCapableOfReceivingFlow.TotalGas = False Then
            Exit Sub
        End If

        ' If the parent cannot take gas, all of the node's gas goes to the step-parent, so the
        ' step-parent expressions become the node's own.
        If ParentNode.IsCapableOfReceivingFlow.TotalGas = False Then
            If ProdGasIsIndeterminate = False Then
                'there is no gas above this node - make produced equal discharged
                RateToFromStepParentExpressions.ProducedGas = RateExpressions.ProducedGas
            End If

            If ParentModel.TrackOilAndGasComposition Then
                RateToFromStepParentCompositionExpresssions.CO2 = RateCompositionExpressions.CO2
                RateToFromStepParentCompositionExpresssions.H2S = RateCompositionExpressions.H2S
                RateToFromStepParentCompositionExpresssions.Other = RateCompositionExpressions.Other
                For GasComponentIndex As Integer = 1 To 7
                    RateToFromStepParentCompositionExpresssions.C(GasComponentIndex) = RateCompositionExpressions.C(GasComponentIndex)
                Next
                RateToFromStepParentCompositionExpresssions.N2 = RateCompositionExpressions.N2
                RateToFromStepParentCompositionExpresssions.GasMass = RateCompositionExpressions.GasMass
            End If
        Else
            ' Must run before the terms below, which read the estimates it sets.
            UpdatePriorEstimatesOfGasComposition()

            If ProdGasIsIndeterminate = False AndAlso m_PriorEstOfPGTGR > 0 Then
                'the produced gas rate is set to 95% (or whatever the [PriorEstOfPGTGR] is) of the total rate to the stepparent
                RateToFromStepParentExpressions.ProducedGas.AddLinearExpression(m_PriorEstOfPGTGR, RateToFromStepParentExpressions.TotalGas)

                'in the previous iteration the prior est was used in the cd (or md
                Dim PreviousIterationTotalGasRateAvailable As Double = m_PriorEstOfTotalGasRate
                ' The correction terms are skipped when the previous total is within 1e-6 of
                ' zero, so these ratios never divide by zero.
                Dim PreviousIterationTotalGasRateUsedToStepParent As Double = m_PriorEstOfTotalGasToStepParentRate
                Dim PreviousIterationProdGasRateDelivered As Double = PreviousIterationTotalGasRateUsedToStepParent * m_PriorEstOfPGTGR
                'total = prior_estimate * others
                'others = total / prior_estimate
                'change as the difference between what was really available and what the modification was
                If Utilities.IsWithinTolerance(PreviousIterationTotalGasRateAvailable, 0.0, 0.000001) = False Then
                    ' Corrects for error in the prior estimate. With a previous step-parent
                    ' share of 400/1000 and a PGTGR of 0.9, these two terms add 0.4 *
                    ' ProducedGas - 0.36 * TotalGas. The sum is zero when the node's produced
                    ' gas is exactly 0.9 of its total. When produced gas is 850 of 1000 it
                    ' removes 20, so the step-parent carries 40% of the 50 shortfall.
                    RateToFromStepParentExpressions.ProducedGas.AddLinearExpression(PreviousIterationTotalGasRateUsedToStepParent / PreviousIterationTotalGasRateAvailable, RateExpressions.ProducedGas)
                    RateToFromStepParentExpressions.ProducedGas.AddLinearExpression(-PreviousIterationProdGasRateDelivered / PreviousIterationTotalGasRateAvailable, RateExpressions.TotalGas)
                End If
            End If

            If ParentModel.TrackOilAndGasComposition Then
                ' CO2, H2S and other gas get the same proportional and correction terms as
                ' produced gas, but only when their fraction lies in (0, 1].
                If m_PriorEstOfCO2TGR > 0.0 And m_PriorEstOfCO2TGR <= 1.0 Then
                    RateToFromStepParentCompositionExpresssions.CO2.AddLinearExpression(m_PriorEstOfCO2TGR, RateToFromStepParentExpressions.TotalGas)

                    'in the previous iteration the prior est was used in the cd (or md
                    Dim PreviousIterationTotalGasRateAvailable As Double = m_PriorEstOfTotalGasRate
                    Dim PreviousIterationTotalGasRateUsedToStepParent As Double = m_PriorEstOfTotalGasToStepParentRate
                    Dim PreviousIterationCO2GasRateDelivered As Double = PreviousIterationTotalGasRateUsedToStepParent * m_PriorEstOfCO2TGR
                    'total = prior_estimate * others
                    'others = total / prior_estimate
                    'change as the difference between what was really available and what the modification was
                    If Utilities.IsWithinTolerance(PreviousIterationTotalGasRateAvailable, 0.0, 0.000001) = False Then
                        RateToFromStepParentCompositionExpresssions.CO2.AddLinearExpression(PreviousIterationTotalGasRateUsedToStepParent / PreviousIterationTotalGasRateAvailable, RateCompositionExpressions.CO2)
                        RateToFromStepParentCompositionExpresssions.CO2.AddLinearExpression(-PreviousIterationCO2GasRateDelivered / PreviousIterationTotalGasRateAvailable, RateExpressions.TotalGas)
                    End If
                End If

                If m_PriorEstOfH2STGR > 0.0 And m_PriorEstOfH2STGR <= 1.0 Then
                    RateToFromStepParentCompositionExpresssions.H2S.AddLinearExpression(m_PriorEstOfH2STGR, RateToFromStepParentExpressions.TotalGas)

                    'in the previous iteration the prior est was used in the cd (or md
                    Dim PreviousIterationTotalGasRateAvailable As Double = m_PriorEstOfTotalGasRate
                    Dim PreviousIterationTotalGasRateUsedToStepParent As Double = m_PriorEstOfTotalGasToStepParentRate
                    Dim PreviousIterationH2SGasRateDelivered As Double = PreviousIterationTotalGasRateUsedToStepParent * m_PriorEstOfH2STGR
                    'total = prior_estimate * others
                    'others = total / prior_estimate
                    'change as the difference between what was really available and what the modification was
                    If Utilities.IsWithinTolerance(PreviousIterationTotalGasRateAvailable, 0.0, 0.000001) = False Then
                        RateToFromStepParentCompositionExpresssions.H2S.AddLinearExpression(PreviousIterationTotalGasRateUsedToStepParent / PreviousIterationTotalGasRateAvailable, RateCompositionExpressions.H2S)
                        RateToFromStepParentCompositionExpresssions.H2S.AddLinearExpression(-PreviousIterationH2SGasRateDelivered / PreviousIterationTotalGasRateAvailable, RateExpressions.TotalGas)
                    End If
                End If

                If m_PriorEstOfOtherTGR > 0.0 And m_PriorEstOfOtherTGR <= 1.0 Then
                    RateToFromStepParentCompositionExpresssions.Other.AddLinearExpression(m_PriorEstOfOtherTGR, RateToFromStepParentExpressions.TotalGas)

                    'in the previous iteration the prior est was used in the cd (or md
                    Dim PreviousIterationTotalGasRateAvailable As Double = m_PriorEstOfTotalGasRate
                    Dim PreviousIterationTotalGasRateUsedToStepParent As Double = m_PriorEstOfTotalGasToStepParentRate
                    Dim PreviousIterationOtherGasRateDelivered As Double = PreviousIterationTotalGasRateUsedToStepParent * m_PriorEstOfOtherTGR
                    'total = prior_estimate * others
                    'others = total / prior_estimate
                    'change as the difference between what was really available and what the modification was
                    If Utilities.IsWithinTolerance(PreviousIterationTotalGasRateAvailable, 0.0, 0.000001) = False Then
                        RateToFromStepParentCompositionExpresssions.Other.AddLinearExpression(PreviousIterationTotalGasRateUsedToStepParent / PreviousIterationTotalGasRateAvailable, RateCompositionExpressions.Other)
                        RateToFromStepParentCompositionExpresssions.Other.AddLinearExpression(-PreviousIterationOtherGasRateDelivered / PreviousIterationTotalGasRateAvailable, RateExpressions.TotalGas)
                    End If
                End If

                ' The hydrocarbons and N2 get only the proportional term, with no correction,
                ' and only when their fractions together lie in (0, 1].
                Dim SumOfHydrocarbonGas As Double
                For GasComponentIndex As Integer = 1 To 7
                    SumOfHydrocarbonGas += m_PriorEstOfCiTGR(GasComponentIndex)
                Next
                SumOfHydrocarbonGas += m_PriorEstOfN2TGR
                If SumOfHydrocarbonGas > 0.0 And SumOfHydrocarbonGas <= 1.0 Then
                    'the unused gas contains all the components in the same percentages as given by the prior estimate of composition
                    RateToFromStepParentCompositionExpresssions.C1.AddLinearExpression(m_PriorEstOfCiTGR(1), RateToFromStepParentExpressions.TotalGas)
                    RateToFromStepParentCompositionExpresssions.C2.AddLinearExpression(m_PriorEstOfCiTGR(2), RateToFromStepParentExpressions.TotalGas)
                    RateToFromStepParentCompositionExpresssions.C3.AddLinearExpression(m_PriorEstOfCiTGR(3), RateToFromStepParentExpressions.TotalGas)
                    RateToFromStepParentCompositionExpresssions.C4.AddLinearExpression(m_PriorEstOfCiTGR(4), RateToFromStepParentExpressions.TotalGas)
                    RateToFromStepParentCompositionExpresssions.C5.AddLinearExpression(m_PriorEstOfCiTGR(5), RateToFromStepParentExpressions.TotalGas)
                    RateToFromStepParentCompositionExpresssions.C6.AddLinearExpression(m_PriorEstOfCiTGR(6), RateToFromStepParentExpressions.TotalGas)
                    RateToFromStepParentCompositionExpresssions.C7.AddLinearExpression(m_PriorEstOfCiTGR(7), RateToFromStepParentExpressions.TotalGas)
                    RateToFromStepParentCompositionExpresssions.N2.AddLinearExpression(m_PriorEstOfN2TGR, RateToFromStepParentExpressions.TotalGas)
                End If

                'the unused gas has the specific gravity given by the prior estimate of specific gravity
                If m_PriorEstOfGasSpecificGravity > 0.1 AndAlso m_PriorEstOfGasSpecificGravity < 2.0 Then
                    ' A specific gravity outside 0.1 to 2.0, including 0 before any estimate,
                    ' adds no gas mass term.
                    RateToFromStepParentCompositionExpresssions.GasMass.AddLinearExpression(m_PriorEstOfGasSpecificGravity, RateToFromStepParentExpressions.TotalGas)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Updates the estimates at most once per iteration for each node. Later calls return at
    ''' once until m_PriorEstimateForGasCompositionHasBeenDoneForThisIteration is cleared.
    ''' </summary>
    Private Sub UpdatePriorEstimatesOfGasComposition()
        If m_PriorEstimateForGasCompositionHasBeenDoneForThisIteration = True Then
            'no updates reqd as already done for this nodes parent in this iteration
            Exit Sub
        Else
            'keep track that the prior estimation has been done for this node in this iteration
            m_PriorEstimateForGasCompositionHasBeenDoneForThisIteration = True
        End If

        'update the prior estimate of gas composition based on the nodes own cd results (including the iteration in which the last gas composition was calculated)
        If Utilities.IsWithinTolerance(RatesCD.TotalGas, 0.0, 0.000001) Then
            'the node has not received gas. Assume that this iteration did not seek to reduce the gas rate as it was definitely zero. If the prior estimate
            'was never able to provide a gas rate, try to use the size of the wells as measured by MaxFluidRate to make an estimate of gas composition instead.
            If m_FirstPriorEstimateHasBeenDone = False Then
                ' Well potentials are used only until they first give a nonzero total. After
                ' that, iterations with no gas keep the previous estimates.
                SetUpGasCompositionPriorEstimatesFromWellPotentials()
                If Utilities.IsWithinTolerance(m_PriorEstOfTotalGasRate, 0.0, 0.000001) = False Then
                    'we only establish the first time the prior estimate was done when we are sure that it was actually done
                    m_FirstPriorEstimateHasBeenDone = True
                End If
            End If
        Else
            ' This ratio can fall outside (0, 1]. The clamps at the end set values above 1 to
            ' 1, and zero or negative values also to 1, so a node with no produced gas is
            ' treated as all produced gas.
            m_PriorEstOfPGTGR = RatesCD.ProducedGas / RatesCD.TotalGas
            m_PriorEstOfTotalGasRate = RatesCD.TotalGas
            ' The step-parent share is what the parent did not take. If the parent took no
            ' gas, 95% of the total is assumed.
            If RatesToParentCD.TotalGas > 0 Then
                m_PriorEstOfTotalGasToStepParentRate = RatesCD.TotalGas - RatesToParentCD.TotalGas
            Else
                m_PriorEstOfTotalGasToStepParentRate = 0.95 * m_PriorEstOfTotalGasRate
            End If
            ' Component fractions are refreshed only when composition is tracked; otherwise
            ' the earlier values stay.
            If ParentModel.TrackOilAndGasComposition Then
                m_PriorEstOfCO2TGR = CO2CD / RatesCD.TotalGas
                m_PriorEstOfH2STGR = H2SCD / RatesCD.TotalGas
                m_PriorEstOfOtherTGR = OtherCD / RatesCD.TotalGas
                For GasComponentIndex As Integer = 1 To 7
                    m_PriorEstOfCiTGR(GasComponentIndex) = CiCDRate(GasComponentIndex) / RatesCD.TotalGas
                Next
                m_PriorEstOfN2TGR = N2CDRate / RatesCD.TotalGas
                m_PriorEstOfGasSpecificGravity = GasMassCDRate / RatesCD.TotalGas
            End If
        End If

        'make sure that the prior estimate of composition does not exceed 1.0
        If m_PriorEstOfPGTGR > 1.0 Then m_PriorEstOfPGTGR = 1.0

        'make sure that the prior estimate of composition is greater than 0.0
        If m_PriorEstOfPGTGR <= 0.0 Then m_PriorEstOfPGTGR = 1.0

    End Sub

    ''' <summary>
    ''' Each output phase becomes a linear combination of the input phases, weighted by the
    ''' node's transformation factors. The factors are applied as given; nothing here requires a
    ''' phase's outgoing factors to sum to 1.
    ''' </summary>
    Private Sub ApplyTransformationFactorsToExpressions()
        With ForecastProperties
            Dim AdjustedOilRateExpression As LinearExpression
            ' When the factors are the identity, the existing expression is kept rather than
            ' rebuilt.
            If .OilToOilTransFactor = 1 And .GasToOilTransFactor = 0 And .WaterToOilTransFactor = 0 And .UdfToOilTransFactor = 0 Then
                'there is no transformation factor out of the oil phase so leave the phase unaltered
                AdjustedOilRateExpression = RateExpressions.Oil
            Else
                'there is a transformation into or out of the oil phase
                AdjustedOilRateExpression = New LinearExpression(Name & " - oil-rate after trans")
                AdjustedOilRateExpression.AddLinearExpression(.OilToOilTransFactor, RateExpressions.Oil)
                AdjustedOilRateExpression.AddLinearExpression(.GasToOilTransFactor, RateExpressions.TotalGas)
                AdjustedOilRateExpression.AddLinearExpression(.WaterToOilTransFactor, RateExpressions.Water)
                AdjustedOilRateExpression.AddLinearExpression(.UdfToOilTransFactor, RateExpressions.UserDefinedFluid)
            End If

            Dim AdjustedTotalGasRateExpression As LinearExpression
            Dim AdjustedProdGasRateExpression As LinearExpression
            If .GasToGasTransFactor = 1 And .OilToGasTransFactor = 0 And .WaterToGasTransFactor = 0 And .UdfToGasTransFactor = 0 Then
                'there is no transformation factor out of the gas phase so leave the phase unaltered
                AdjustedTotalGasRateExpression = RateExpressions.TotalGas
                AdjustedProdGasRateExpression = RateExpressions.ProducedGas
            Else
                'there is a transformation into or out of the gas phase
                AdjustedTotalGasRateExpression = New LinearExpression(Name & " - Total Gas after trans")
                AdjustedProdGasRateExpression = New LinearExpression(Name & " - Prod Gas after trans")
                AdjustedTotalGasRateExpression.AddLinearExpression(.GasToGasTransFactor, RateExpressions.TotalGas)
                AdjustedProdGasRateExpression.AddLinearExpression(.GasToGasTransFactor, RateExpressions.ProducedGas)
                AdjustedTotalGasRateExpression.AddLinearExpression(.OilToGasTransFactor, RateExpressions.Oil)
                ' Gas converted from oil, water or user-defined fluid counts as produced gas
                ' as well as total gas. For example, an oil-to-gas factor of 0.1 on 100 m3/day
                ' of oil adds 10 m3/day to both.
                AdjustedProdGasRateExpression.AddLinearExpression(.OilToGasTransFactor, RateExpressions.Oil)
                AdjustedTotalGasRateExpression.AddLinearExpression(.WaterToGasTransFactor, RateExpressions.Water)
                AdjustedProdGasRateExpression.AddLinearExpression(.WaterToGasTransFactor, RateExpressions.Water)
                AdjustedTotalGasRateExpression.AddLinearExpression(.UdfToGasTransFactor, RateExpressions.UserDefinedFluid)
                AdjustedProdGasRateExpression.AddLinearExpression(.UdfToGasTransFactor, RateExpressions.UserDefinedFluid)
            End If

            Dim AdjustedWaterRateExpression As LinearExpression
            If .WaterToWaterTransFactor = 1 And .GasToWaterTransFactor = 0 And .OilToWaterTransFactor = 0 And .UdfToWaterTransFactor = 0 Then
                'there is no transformation factor out of the water phase so leave the phase unaltered
                AdjustedWaterRateExpression = RateExpressions.Water
            Else
                'there is a transformation into or out of the water phase
                AdjustedWaterRateExpression = New LinearExpression(Name & " - Water after trans")
                AdjustedWaterRateExpression.AddLinearExpression(.WaterToWaterTransFactor, RateExpressions.Water)
                AdjustedWaterRateExpression.AddLinearExpression(.GasToWaterTransFactor, RateExpressions.TotalGas)
                AdjustedWaterRateExpression.AddLinearExpression(.OilToWaterTransFactor, RateExpressions.Oil)
                AdjustedWaterRateExpression.AddLinearExpression(.UdfToWaterTransFactor, RateExpressions.UserDefinedFluid)
            End If

            Dim AdjustedUserDefinedFluidRateExpression As LinearExpression
            If .OilToUdfTransFactor = 0 And .GasToUdfTransFactor = 0 And .WaterToUdfTransFactor = 0 And .UdfToUdfTransFactor = 1 Then
                'there is no transformation factor out of the user-defined fluid phase so leave the phase unaltered
                AdjustedUserDefinedFluidRateExpression = RateExpressions.UserDefinedFluid
            Else
                'there is a transformation into or out of the user-defined fluid phase
                AdjustedUserDefinedFluidRateExpression = New LinearExpression(Name & " - user-fluid rate after trans")
                AdjustedUserDefinedFluidRateExpression.AddLinearExpression(.OilToUdfTransFactor, RateExpressions.Oil)
                AdjustedUserDefinedFluidRateExpression.AddLinearExpression(.GasToUdfTransFactor, RateExpressions.TotalGas)
                AdjustedUserDefinedFluidRateExpression.AddLinearExpression(.WaterToUdfTransFactor, RateExpressions.Water)
                AdjustedUserDefinedFluidRateExpression.AddLinearExpression(.UdfToUdfTransFactor, RateExpressions.UserDefinedFluid)
            End If


            ' Every adjusted expression above is built from the untransformed rate
            ' expressions, and they are only assigned here. Assigning one earlier would feed
            ' an already transformed phase into the next phase's combination.
            RateExpressions.Oil = AdjustedOilRateExpression
            RateExpressions.TotalGas = AdjustedTotalGasRateExpression
            RateExpressions.ProducedGas = AdjustedProdGasRateExpression
            RateExpressions.Water = AdjustedWaterRateExpression
            RateExpressions.UserDefinedFluid = AdjustedUserDefinedFluidRateExpression
        End With
    End Sub

#End Region

#Region "Node Effects (e.g. Flow Splitters)"

    Public Property ConstraintsEffect() As ConstraintsEffects
        Get
            Return m_ConstraintsEffect
        End Get
        Set(value As ConstraintsEffects)
            ' In a ForecastRun, a raised effect is also passed to the node of the same name in
            ' the run's parent model. That node is raised but never lowered.
            If value <> m_ConstraintsEffect Then
                m_ConstraintsEffect = value
                If TypeOf ParentModel Is ForecastRun Then
                    'in case the constraint effects of the model node is set to a higher order than an earlier run, set the effects for the next run
                    Dim RatePhaseFieldEffectsOnNextRunForNode As Node = CType(ParentModel, ForecastRun).ParentModel.NodeFoundFromName(Name, True, True)
                    If value > RatePhaseFieldEffectsOnNextRunForNode.ConstraintsEffect Then
                        RatePhaseFieldEffectsOnNextRunForNode.ConstraintsEffect = value
                    End If
                Else
                    m_ConstraintsEffect = value
                End If
            End If
        End Set
    End Property

#End Region

#Region "Node Ancestry Methods"

    ''' <summary>
    ''' Follows only ParentNode links, not step-parents, and a node is not its own descendant.
    ''' The chain above the node must end at a head node.
    ''' </summary>
    Public Function IsDirectDescendentOf(ByVal HigherNode As Node) As Boolean
        If IsHeadNode Then
            Return False
        End If
        Dim NodeToConsider As Node = Me
        ' The head node itself is compared before the loop stops.
        Do
            NodeToConsider = NodeToConsider.ParentNode
            If NodeToConsider Is HigherNode Then
                Return True
            End If
        Loop While NodeToConsider.IsHeadNode = False 'if it is level 0 then exit the loop
        Return False
    End Function

    ''' <summary>
    ''' Results are cached in EmptyNodes and NonEmptyNodes, so passing the same sets across
    ''' calls avoids revisiting subtrees. Base nodes are never empty.
    ''' </summary>
    Public Function GetIsEmptyOfWells(EmptyNodes As HashSet(Of Node),
                                       NonEmptyNodes As HashSet(Of Node)) As Boolean
        If EmptyNodes.Contains(Me) Then Return True
        If NonEmptyNodes.Contains(Me) Or NodeTypeIsBase Then Return False

        Dim ReturnIsEmptyOfWells As Boolean
        ' A head node is non-empty even with no wells.
        If IsHeadNode = False Then  'head node is non-empty by definition, but may not have any wells.
            ReturnIsEmptyOfWells = True
        End If
        ' The loops do not stop early, so every descendant is classified and cached.
        For Each Node As Node In ChildNodes
            'consider any child or step child nodes if they are not a well or base node, then it is not empty
            If Node.NodeTypeIsBase Then
                ReturnIsEmptyOfWells = False
            ElseIf Node.GetIsEmptyOfWells(EmptyNodes, NonEmptyNodes) = False Then
                ReturnIsEmptyOfWells = False
            End If
        Next
        For Each Node As Node In StepChildNodes
            If Node.NodeTypeIsBase Then
                ReturnIsEmptyOfWells = False
            ElseIf Node.GetIsEmptyOfWells(EmptyNodes, NonEmptyNodes) = False Then
                ReturnIsEmptyOfWells = False
            End If
        Next

        'if it is a child or upper node of a planned changed base node then it is non-empty
        If ReturnIsEmptyOfWells Then
            ' A node named as the new parent in a planned change counts as non-empty even with
            ' nothing under it yet.
            For Each PlannedChange As PlannedChange In ParentModel.PlannedChanges
                For Each ScenarioEntity As PlannedChangeProperties In PlannedChange.ScenarioEntities
                    If ScenarioEntity.NewParentNode Is Me Then
                        ReturnIsEmptyOfWells = False
                        Exit For
                    End If
                Next
                If ReturnIsEmptyOfWells = False Then Exit For
            Next
        End If

        If ReturnIsEmptyOfWells Then
            EmptyNodes.Add(Me)
        Else
            NonEmptyNodes.Add(Me)
        End If

        Return ReturnIsEmptyOfWells

    End Function

    ''' <summary>
    ''' Built once and cached, covering step-children and everything below them. Later changes
    ''' to the tree are not picked up. Each node's lock is held while its descendants' sets are
    ''' built.
    ''' </summary>
    Public ReadOnly Property AllLowerNodes As HashSet(Of Node)
        Get
            Dim LockObject As Object = m_LockOnAllLowerNodesHashSet
            SyncLock LockObject
                If m_AllLowerNodes Is Nothing Then
                    m_AllLowerNodes = New HashSet(Of Node)
                    For Each LowerNode As Node In ChildNodes
                        m_AllLowerNodes.Add(LowerNode)
                        For Each VeryLowerNode As Node In LowerNode.AllLowerNodes
                            m_AllLowerNodes.Add(VeryLowerNode)
                        Next
                    Next
                    For Each LowerNode As Node In StepChildNodes
                        m_AllLowerNodes.Add(LowerNode)
                        For Each VeryLowerNode As Node In LowerNode.AllLowerNodes
                            m_AllLowerNodes.Add(VeryLowerNode)
                        Next
                    Next
                End If
            End SyncLock
            Return m_AllLowerNodes
        End Get
    End Property

    ''' <summary>
    ''' Follows ChildNodes only, so step-children and their descendants are not included.
    ''' </summary>
    Public ReadOnly Property DirectLowerNodes As HashSet(Of Node)
        Get
            Dim LockObject As Object = m_LockOnDirectLowerNodesHashSet
            SyncLock LockObject
                If m_DirectLowerNodes Is Nothing Then
                    m_DirectLowerNodes = New HashSet(Of Node)
                    For Each LowerNode As Node In ChildNodes
                        m_DirectLowerNodes.Add(LowerNode)
                        For Each VeryLowerNode As Node In LowerNode.DirectLowerNodes
                            m_DirectLowerNodes.Add(VeryLowerNode)
                        Next
                    Next
                End If
            End SyncLock
            Return m_DirectLowerNodes
        End Get
    End Property

    ''' <summary>
    ''' Includes step-parents and all their ancestors, and stops at a head node.
    ''' </summary>
    Public ReadOnly Property AllUpperNodes As HashSet(Of Node)
        Get
            Dim LockObject As Object = m_LockOnAllUpperNodesHashSet
            SyncLock LockObject
                If m_AllUpperNodes Is Nothing Then
                    m_AllUpperNodes = New HashSet(Of Node)
                    If IsHeadNode = False Then            'end this algorithm when it reaches a head node            
                        m_AllUpperNodes.Add(ParentNode)
                        For Each HigherNode As Node In ParentNode.AllUpperNodes
                            m_AllUpperNodes.Add(HigherNode)
                        Next
                        If StepParentNode IsNot Nothing Then
                            m_AllUpperNodes.Add(StepParentNode)
                            For Each HigherNode As Node In StepParentNode.AllUpperNodes
                                m_AllUpperNodes.Add(HigherNode)
                            Next
                        End If
                    End If
                End If
            End SyncLock
            Return m_AllUpperNodes
        End Get
    End Property

    ''' <summary>
    ''' Parent chain only, up to and including the head node.
    ''' </summary>
    Public ReadOnly Property DirectUpperNodes As HashSet(Of Node)
        Get
            Dim LockObject As Object = m_LockOnDirectUpperNodesHashSet
            SyncLock LockObject
                If m_DirectUpperNodes Is Nothing Then
                    m_DirectUpperNodes = New HashSet(Of Node)
                    If IsHeadNode = False Then            'end this algorithm when it reaches a head node            
                        m_DirectUpperNodes.Add(ParentNode)
                        For Each HigherNode As Node In ParentNode.DirectUpperNodes
                            m_DirectUpperNodes.Add(HigherNode)
                        Next
                    End If
                End If
            End SyncLock
            Return m_DirectUpperNodes
        End Get
    End Property

#End Region

#Region "Node Pool Methods"

    ''' <summary>
    ''' Built at first read. It is empty if the node was not enabled then, and it includes
    ''' producible wells reached through step-children as well as children.
    ''' </summary>
    Public Overridable ReadOnly Property ProducibleWellSegments As List(Of Well)
        Get
            If m_ProducibleWellSegments Is Nothing Then
                m_ProducibleWellSegments = New List(Of Well)  'initialize the list
                If ForecastProperties.Status = NodeStates.Enabled Then
                    For Each ThisNode As Node In AllLowerNodes
                        If TypeOf ThisNode Is Well Then
                            Dim ThisWell As Well = CType(ThisNode, Well)
                            If ThisWell.IsProducible Then
                                m_ProducibleWellSegments.Add(ThisWell)
                            End If
                        End If
                    Next
                End If
            End If
            Return m_ProducibleWellSegments
        End Get
    End Property


    Public ReadOnly Property IsProducible As Boolean
        Get
            Return m_IsProducible
        End Get
    End Property

    Friend Overrides ReadOnly Property UsesSumOfWellsForProfiles As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shows if a well (if it is a well) or the pool aggregation node dervied from the well (if work on folder model entities).
    ''' Note that it does not show the inclusive status which is used store enabled and disabled status at the folder model entity (pool aggregation node) level.
    ''' </summary>
    Friend ReadOnly Property IsCapableOfReceivingFlow As ReadOnlyWrapperForFluidSet(Of Boolean)
        Get
            ' A node that is not producible reports every phase as unable to receive flow,
            ' through a shared all-false set.
            If IsProducible Then
                Return m_IsCapableOfReceivingFlow_ReadOnlyWrapper
            Else
                Return FUTUREApplication.Instance.AllNegativeReadOnlyBooleanFluidSet
            End If
        End Get
    End Property

#End Region

    Public Overridable ReadOnly Property NodeTypeIsBase As Boolean
        Get
            Return False
        End Get
    End Property

    Public Property CumulativeOil(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_ResultsProfile.Oil.Cumulative(TimeStepIndex)
        End Get
        Set(value As Double)
            m_ResultsProfile.Oil.Cumulative(TimeStepIndex) = value
        End Set
    End Property

    Public Property CumulativeTotalGas(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_ResultsProfile.TotalGas.Cumulative(TimeStepIndex)
        End Get
        Set(value As Double)
            m_ResultsProfile.TotalGas.Cumulative(TimeStepIndex) = value
        End Set
    End Property

    Public Property CumulativeProducedGas(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_ResultsProfile.ProdGas.Cumulative(TimeStepIndex)
        End Get
        Set(value As Double)
            m_ResultsProfile.ProdGas.Cumulative(TimeStepIndex) = value
        End Set
    End Property

    Public Property CumulativeWater(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_ResultsProfile.Water.Cumulative(TimeStepIndex)
        End Get
        Set(value As Double)
            m_ResultsProfile.Water.Cumulative(TimeStepIndex) = value
        End Set
    End Property

    Public Property CumulativeGasInj(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_ResultsProfile.InjectionGas.Cumulative(TimeStepIndex)
        End Get
        Set(value As Double)
            m_ResultsProfile.InjectionGas.Cumulative(TimeStepIndex) = value
        End Set
    End Property

    Public Property CumulativeLiftGas(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_ResultsProfile.LiftGas.Cumulative(TimeStepIndex)
        End Get
        Set(value As Double)
            m_ResultsProfile.LiftGas.Cumulative(TimeStepIndex) = value
        End Set
    End Property

    Public Property CumulativeWaterInj(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_ResultsProfile.InjectionWater.Cumulative(TimeStepIndex)
        End Get
        Set(value As Double)
            m_ResultsProfile.InjectionWater.Cumulative(TimeStepIndex) = value
        End Set
    End Property

#Region "Access members useful for IO purposes"

    Public ReadOnly Property ChildNodes() As List(Of Node)
        Get
            Return m_ChildNodes
        End Get
    End Property

    Public ReadOnly Property StepChildNodes() As List(Of Node)
        Get
            Return m_StepChildNodes
        End Get
    End Property

    Public ReadOnly Property Connectors() As List(Of Connector)
        Get
            Return m_Connectors
        End Get
    End Property

    Public ReadOnly Property Curbs() As List(Of Curb)
        Get
            Return m_Curbs
        End Get
    End Property

    ''' <summary>
    ''' Gets both the curbs of the Node directly and any parent model (e.g. folder models) within which it is grouped and includes this Node as an underlying resource node.
    ''' </summary>
    Public Function GetAllCurbs() As List(Of Curb)
        Dim AllCurbs As New List(Of Curb)

        AllCurbs.AddRange(Curbs)

        ' Curbs whose entity is a node are skipped. A curb on a grouped entity is added when
        ' this node is among its weighted nodes; dictionary keys are unique, so each curb is
        ' added at most once here.
        For Each PossibleModelFromWhichToGetNodeCurbs As Curb In ParentModel.Curbs
            If TypeOf PossibleModelFromWhichToGetNodeCurbs.EntityForModification Is Node Then
                Continue For
            End If
            For Each NodeInCurbModel As KeyValuePair(Of Node, DoubleFluidSet) In PossibleModelFromWhichToGetNodeCurbs.EntityForModification.WeightedNodes.InternalDictionary
                If NodeInCurbModel.Key Is Me Then
                    AllCurbs.Add(PossibleModelFromWhichToGetNodeCurbs)
                End If
            Next
        Next

        Return AllCurbs
    End Function

#End Region

End Class
