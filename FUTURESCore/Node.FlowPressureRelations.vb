' Builds flow-pressure relation curves for a network node and writes each curve as one group on an
' SQL insertion object, alongside a few setup routines for head nodes, uptimes and pressure-table
' objects. Each writer sets column values such as FlowType, CalculationType, pressure arrays and
' per-op-day rate arrays (packed with ConvertDoubleArrayToByteArray), then calls
' SubmitCurrentValuesToGroup once per curve. Later groups often change only some columns and rely
' on the values left from the group before. The pipeline-table writer sweeps the table's flow
' values and chains to the lift-gas writer when more than one gas-lift allocation variable exists.
' The manifold/reservoir writer either sums completion inflow over a pressure sweep or builds a
' two-point linear curve. Every writer returns a count of points, which callers can add up.
Partial Public Class Node
    Inherits Activity
    Implements IEntityWithGUI, IEntityWithPrimaryDiagram

    ''' <summary>
    ''' Writes two curves over the pipeline table's flow values: exact pressures ("VfpTable") and a
    ''' linear approximation ("Linear"). It returns NFLO points for each curve, plus whatever the
    ''' lift-gas writer adds.
    ''' </summary>
    Private Function WritePipelineTableFlowPressureRelation(ByVal fprSqlInsert As SqlInsertionForFlowPressureRelation) As Integer
        Dim TotalInsertions As Integer
        ' FlowType is set once for both groups here; the lift-gas writer later overwrites it on
        ' the same insertion object.
        fprSqlInsert.ChangeValue("FlowType", FprFlowType.Pipe.ToString)
        ' Every array runs from 0 to NFLO-1, so each one holds one entry per flow value of the
        ' table.
        Dim Number_of_Flow_Rates_minus_One As Integer = Me.PipelineTableCalculation.Pipeline_Table.NFLO - 1
        Dim fprPressures(Number_of_Flow_Rates_minus_One) As Double
        Dim ManifoldPressures(Number_of_Flow_Rates_minus_One) As Double
        Dim LinearPressures(Number_of_Flow_Rates_minus_One) As Double
        Dim OilPerOpDay(Number_of_Flow_Rates_minus_One) As Double
        Dim TotalGasPerOpDay(Number_of_Flow_Rates_minus_One) As Double
        Dim WaterPerOpDay(Number_of_Flow_Rates_minus_One) As Double
        Dim LiftGas(Number_of_Flow_Rates_minus_One) As Double
        Dim boundaryPressures(Number_of_Flow_Rates_minus_One) As Double

        Dim oil As Double
        Dim gas As Double
        Dim linearPresn As Double
        Dim water As Double

        With Me.PipelineTableCalculation.Pipeline_Table
            'Must convert to oil etc per opday, so need to also apply the factor for converting rates from caldays to opdays
            Dim LiftGasRate As Double
            If Me.ForecastProperties.IsMultiCompletionWell Or Me.NodeTypeIsBase Then
                LiftGasRate = Me.RatesCD.LiftGas * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
            Else
                LiftGasRate = 0
            End If
            Dim oilPerFlo As Double
            Dim gasPerFlo As Double
            Dim waterPerFlo As Double
            ' Base nodes derive the ratios from the well's phase fractions. Other nodes derive
            ' them from the actual rates flowing to the parent.
            If NodeTypeIsBase Then
                ' The three ratios give oil, gas and water per unit of the table's FLO variable,
                ' as used in the loop below.
                ' With FLO OIL, OFR 0.5, PGFR 0.3 and WFR 0.2, the ratios are 1, 0.6 and 0.4.
                Dim WellSegment As Well = Me
                If .FLO = PipelineTable.FLO_Setting.OIL Then
                    oilPerFlo = 1.0R
                    gasPerFlo = WellSegment.PGFR / WellSegment.OFR
                    waterPerFlo = WellSegment.WFR / WellSegment.OFR
                ElseIf .FLO = PipelineTable.FLO_Setting.GAS Then
                    oilPerFlo = WellSegment.OFR / WellSegment.PGFR
                    gasPerFlo = 1.0R
                    waterPerFlo = WellSegment.WFR / WellSegment.PGFR
                ElseIf .FLO = PipelineTable.FLO_Setting.LIQUID Then
                    ' For LIQUID, each fraction is divided by 1 - PGFR. With OFR 0.5, PGFR 0.3 and
                    ' WFR 0.2, the divisor is 0.7, which gives about 0.714 oil, 0.429 gas and
                    ' 0.286 water per unit of liquid.
                    Dim LiqTotalRt As Double = 1.0R - WellSegment.PGFR
                    oilPerFlo = WellSegment.OFR / LiqTotalRt
                    gasPerFlo = WellSegment.PGFR / LiqTotalRt
                    waterPerFlo = WellSegment.WFR / LiqTotalRt
                ElseIf .FLO = PipelineTable.FLO_Setting.WATER Then
                    oilPerFlo = WellSegment.OFR / WellSegment.WFR
                    gasPerFlo = WellSegment.PGFR / WellSegment.WFR
                    waterPerFlo = 1.0R
                End If
            Else
                oil = Me.RatesToParentCD.Oil * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                Dim TotalGas As Double = Me.RatesToParentCD.TotalGas * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                water = Me.RatesToParentCD.Water * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                ' Lift gas is removed so the ratios describe produced gas only. Lift gas goes
                ' separately to the pressure calls as LiftGasRate.
                Dim gasminuslifgasratio As Double = TotalGas - LiftGasRate
                If .FLO = PipelineTable.FLO_Setting.OIL Then
                    oilPerFlo = 1.0R
                    gasPerFlo = gasminuslifgasratio / oil
                    waterPerFlo = water / oil
                ElseIf .FLO = PipelineTable.FLO_Setting.GAS Then
                    gasPerFlo = 1.0R
                    ' When the net gas is zero or negative, the current rates cannot define
                    ' per-gas ratios. In that case the code uses the _lm values instead. If Gas_lm
                    ' is not positive either, the oil and water ratios are zero and each point
                    ' carries gas only.
                    If gasminuslifgasratio > 0 Then
                        oilPerFlo = oil / gasminuslifgasratio
                        waterPerFlo = water / gasminuslifgasratio
                    Else
                        If PipelineTableCalculation.Gas_lm > 0 Then
                            oilPerFlo = PipelineTableCalculation.Oil_lm / PipelineTableCalculation.Gas_lm
                            waterPerFlo = PipelineTableCalculation.Water_lm / PipelineTableCalculation.Gas_lm
                        Else
                            oilPerFlo = 0.0R
                            waterPerFlo = 0.0R
                        End If
                    End If

                ElseIf .FLO = PipelineTable.FLO_Setting.LIQUID Then
                    Dim TotalRate As Double = oil + water
                    If TotalRate > 0 Then
                        oilPerFlo = oil / TotalRate
                        gasPerFlo = gasminuslifgasratio / TotalRate
                        waterPerFlo = water / TotalRate
                    Else ' sink node with no inflowing flow. Use the current rates from lm
                        Dim totlm As Double = PipelineTableCalculation.Oil_lm + PipelineTableCalculation.Water_lm
                        ' If the _lm oil and water are also zero, the three ratios keep their
                        ' default zero, so every table point stores zero rates.
                        If totlm > 0 Then
                            oilPerFlo = PipelineTableCalculation.Oil_lm / totlm
                            gasPerFlo = PipelineTableCalculation.Gas_lm / totlm
                            waterPerFlo = PipelineTableCalculation.Water_lm / totlm
                        End If
                    End If
                ElseIf .FLO = PipelineTable.FLO_Setting.WATER Then
                    oilPerFlo = oil / water
                    gasPerFlo = gasminuslifgasratio / water
                    waterPerFlo = 1.0R
                End If
            End If
            Dim BoundaryPressureForTable As Double
            If Me.OutletPressure > 1 Then
                BoundaryPressureForTable = Me.OutletPressure
            Else
                BoundaryPressureForTable = Me.PipelineTableCalculation.THP_lm
            End If
            If Double.IsNaN(BoundaryPressureForTable) Then BoundaryPressureForTable = Me.ParentNetwork.ForecastProperties.BoundaryPressure

            ' The Linear group's boundary column comes from THP_lm, not from OutletPressure. The
            ' two submitted groups can therefore carry different boundary pressures.
            Dim ReservoirPressure As Double = Me.PipelineTableCalculation.THP_lm
            If Double.IsNaN(ReservoirPressure) Then ReservoirPressure = Me.ParentNetwork.ForecastProperties.BoundaryPressure

            ' Each table flow value is scaled by the ratios. A flow value of 1000 with ratios 1,
            ' 0.6 and 0.4 gives oil 1000, gas 600 and water 400.
            For Index As Integer = 0 To .NFLO - 1
                Dim ratenow As Double = .FloVals(Index)
                oil = oilPerFlo * ratenow
                gas = gasPerFlo * ratenow
                water = waterPerFlo * ratenow
                Dim RateMultiplier As Double = Me.RateMultiplierInCurrentTimeStep
                OilPerOpDay(Index) = oil * RateMultiplier
                TotalGasPerOpDay(Index) = gas * RateMultiplier
                WaterPerOpDay(Index) = water * RateMultiplier
                LiftGas(Index) = LiftGasRate * RateMultiplier
                ManifoldPressures(Index) = BoundaryPressureForTable
                fprPressures(Index) = Me.PipelineTableCalculation.ManifoldPressure_Exact(oil, gas, water, BoundaryPressureForTable, LiftGasRate)
                linearPresn = Me.PipelineTableCalculation.ManifoldPressure_LinearApproximation(oil, gas, water, BoundaryPressureForTable, LiftGasRate)
                ' A negative linear approximation is clamped to zero before it is stored.
                If linearPresn < 0 Then linearPresn = 0
                LinearPressures(Index) = linearPresn
                boundaryPressures(Index) = ReservoirPressure
            Next
        End With

        ' The rate and lift-gas columns are shared by both groups, so they are set only once,
        ' before the first submit.
        fprSqlInsert.ChangeValue("OilPerOpDay", Utilities.ConvertDoubleArrayToByteArray(OilPerOpDay, False))
        fprSqlInsert.ChangeValue("TotalGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(TotalGasPerOpDay, False))
        fprSqlInsert.ChangeValue("WaterPerOpDay", Utilities.ConvertDoubleArrayToByteArray(WaterPerOpDay, False))
        fprSqlInsert.ChangeValue("LiftGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(LiftGas, False))
        fprSqlInsert.ChangeValue("CalculationType", "VfpTable")
        fprSqlInsert.ChangeValue("BoundaryPressure", Utilities.ConvertDoubleArrayToByteArray(ManifoldPressures, False))
        fprSqlInsert.ChangeValue("JunctionPressure", Utilities.ConvertDoubleArrayToByteArray(fprPressures, False))
        fprSqlInsert.SubmitCurrentValuesToGroup()
        ' The Linear group changes only the calculation type and the two pressure columns, so it
        ' reuses the rate columns already set for the VfpTable group.
        fprSqlInsert.ChangeValue("CalculationType", "Linear")
        fprSqlInsert.ChangeValue("BoundaryPressure", Utilities.ConvertDoubleArrayToByteArray(boundaryPressures, False))
        fprSqlInsert.ChangeValue("JunctionPressure", Utilities.ConvertDoubleArrayToByteArray(LinearPressures, False))
        fprSqlInsert.SubmitCurrentValuesToGroup()
        ' Counts NFLO points for each of the two submitted groups.
        TotalInsertions += (Number_of_Flow_Rates_minus_One + 1) * 2
        ' The lift-gas relation is written only when more than one gas-lift allocation variable
        ' exists, and its count is added to this one.
        If Me.ForecastProperties.NumberOfGasLiftAllocationVariables > 1 Then
            TotalInsertions += WriteLiftGasFlowPressureRelation(fprSqlInsert)
        End If
        Return TotalInsertions
    End Function

    ''' <summary>
    ''' Writes 41-point curves. The first two give bottom-hole pressure against lift gas at fixed
    ''' _lm rates, once exact and once linear. For base nodes with flow, two more follow: table
    ''' rates over an ALQ sweep, and iso-value rate lines. It returns 41 for each submitted group,
    ''' or 0 when any _lm rate is NaN.
    ''' </summary>
    Private Function WriteLiftGasFlowPressureRelation(ByVal FprInsertString As SqlInsertion) As Integer
        FprInsertString.ChangeValue("FlowType", FprFlowType.LiftGasBhp.ToString)
        'The following is going to get gas lift rate based on the max available for a plt. Scenarios with different gas availabilities may give incorrect values.
        Dim MaxGLRate As Double
        ' A NaN maximum lift-gas rate falls back to DefaultWellMaxLiftGas.
        If Not Double.IsNaN(Me.MaxLiftGasRateInCalculations(False)) Then
            MaxGLRate = Me.MaxLiftGasRateInCalculations(False)
        Else
            MaxGLRate = DefaultWellMaxLiftGas
        End If
        ' Arrays are dimensioned 0 to 40, so each curve has 41 points including both end points.
        Const Number_of_Flow_Rates As Integer = 40
        Dim Bhps(Number_of_Flow_Rates) As Double
        Dim BoundaryPressures(Number_of_Flow_Rates) As Double
        Dim ManifoldPressures(Number_of_Flow_Rates) As Double
        Dim OilPerOpDay(Number_of_Flow_Rates) As Double
        Dim TotalGasPerOpDay(Number_of_Flow_Rates) As Double
        Dim WaterPerOpDay(Number_of_Flow_Rates) As Double
        Dim GLPerOpDay(Number_of_Flow_Rates) As Double

        Dim FlowCharPointsTable As Integer
        Dim Oil_lm As Double = Me.PipelineTableCalculation.Oil_lm
        Dim Gas_lm As Double = Me.PipelineTableCalculation.Gas_lm
        Dim Water_lm As Double = Me.PipelineTableCalculation.Water_lm
        If Double.IsNaN(Oil_lm) Or Double.IsNaN(Gas_lm) Or Double.IsNaN(Water_lm) Then
            Return 0
        End If

        Dim RateMultiplier As Double = Me.RateMultiplierInCurrentTimeStep
        For Index As Integer = 0 To Number_of_Flow_Rates
            ' Stored lift gas runs from 0 to RateMultiplier * MaxGLRate in 40 equal steps. With MaxGLRate
            ' 5000 and a multiplier of 1, each step is 125.
            Dim LiftGasRate As Double = MaxGLRate * Index / Number_of_Flow_Rates
            GLPerOpDay(Index) = LiftGasRate * RateMultiplier
            ' Fluid rates stay at the _lm values for all 41 points; only the lift gas changes
            ' along this curve.
            OilPerOpDay(Index) = Oil_lm * RateMultiplier
            TotalGasPerOpDay(Index) = Gas_lm * RateMultiplier
            WaterPerOpDay(Index) = Water_lm * RateMultiplier
            With Me.PipelineTableCalculation
                BoundaryPressures(Index) = .THP_lm
                ' Both pressures use THP_lm as the boundary and the unmultiplied _lm rates, so
                ' only LiftGasRate differs between points.
                Bhps(Index) = .ManifoldPressure_Exact(Oil_lm, Gas_lm, Water_lm, .THP_lm, LiftGasRate)
                ManifoldPressures(Index) = .ManifoldPressure_LinearApproximation(Oil_lm, Gas_lm, Water_lm, .THP_lm, LiftGasRate)
            End With
        Next
        FprInsertString.ChangeValue("CalculationType", "VfpTable")
        FprInsertString.ChangeValue("JunctionPressure", Utilities.ConvertDoubleArrayToByteArray(Bhps, False))
        FprInsertString.ChangeValue("BoundaryPressure", Utilities.ConvertDoubleArrayToByteArray(BoundaryPressures, False))
        FprInsertString.ChangeValue("OilPerOpDay", Utilities.ConvertDoubleArrayToByteArray(OilPerOpDay, False))
        FprInsertString.ChangeValue("TotalGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(TotalGasPerOpDay, False))
        FprInsertString.ChangeValue("WaterPerOpDay", Utilities.ConvertDoubleArrayToByteArray(WaterPerOpDay, False))
        FprInsertString.ChangeValue("LiftGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(GLPerOpDay, False))
        FprInsertString.SubmitCurrentValuesToGroup()

        ' 41 points are counted for each submitted group.
        FlowCharPointsTable = Number_of_Flow_Rates + 1
        ' This group changes only the calculation type and the junction pressure. The boundary,
        ' rate and lift-gas columns stay as set for the VfpTable group.
        FprInsertString.ChangeValue("CalculationType", "Linear")
        FprInsertString.ChangeValue("JunctionPressure", Utilities.ConvertDoubleArrayToByteArray(ManifoldPressures, False))
        FprInsertString.SubmitCurrentValuesToGroup()
        FlowCharPointsTable += Number_of_Flow_Rates + 1

        ' now add rates from reservoir to lift gas point to flow char points
        FprInsertString.ChangeValue("FlowType", FprFlowType.LiftGasOilRate.ToString)
        ' The sum includes gas, so the three fractions below add up to 1. The ALQ and iso-value
        ' groups are written only for base nodes with a positive sum; otherwise the method returns
        ' 82.
        Dim TotLiquidRate As Double = Oil_lm + Gas_lm + Water_lm
        If TotLiquidRate > 0 And Me.NodeTypeIsBase Then
            Dim WellSegment As Well = Me.AsWellSegment
            Dim OilFrac As Double = Oil_lm / TotLiquidRate
            Dim GasFrac As Double = Gas_lm / TotLiquidRate
            Dim WaterFrac As Double = Water_lm / TotLiquidRate
            With Me.PipelineTableCalculation
                Dim CurrentFLO As Double = .FLO_lm
                Dim CurrentALQ As Double = .ALQ_lm

                ' ALQ runs from MinALQ to MaxALQ in 40 equal steps. MinALQ 0 and MaxALQ 4000 give
                ' a step of 100, so the values are 0, 100, ... 4000.
                Dim ALQStep As Double = (.Pipeline_Table.MaxALQ - .Pipeline_Table.MinALQ) / Number_of_Flow_Rates

                Dim AlQ As Double = .Pipeline_Table.MinALQ
                For GOR_Index As Integer = 0 To Number_of_Flow_Rates
                    ' ALQ_lm is set before the solve and the table lookup for this step. The solve
                    ' always starts from .FLO_lm, not from the previous step's solution.
                    .ALQ_lm = AlQ
                    CurrentFLO = WellSegment.FindLocalSolutionForFloVal(.FLO_lm)
                    ' As used below, elements 0 to 3 of the returned array are oil, gas, water and
                    ' lift gas.
                    Dim ratesAtFLO As Double() = .Pipeline_Table.RatesFromTableParameters(CurrentFLO, .GFR_lm, .WFR_lm, .ALQ_lm)
                    OilPerOpDay(GOR_Index) = ratesAtFLO(0) * RateMultiplier
                    TotalGasPerOpDay(GOR_Index) = ratesAtFLO(1) * RateMultiplier
                    WaterPerOpDay(GOR_Index) = ratesAtFLO(2) * RateMultiplier
                    GLPerOpDay(GOR_Index) = ratesAtFLO(3) * RateMultiplier
                    BoundaryPressures(GOR_Index) = .THP_lm
                    ' The exact pressure uses the rates and lift gas read from the table. No
                    ' linear curve is written for this group.
                    Bhps(GOR_Index) = .ManifoldPressure_Exact(ratesAtFLO(0), ratesAtFLO(1), ratesAtFLO(2), .THP_lm, ratesAtFLO(3))
                    AlQ += ALQStep
                Next
                FprInsertString.ChangeValue("CalculationType", "VfpTable")
                FprInsertString.ChangeValue("JunctionPressure", Utilities.ConvertDoubleArrayToByteArray(Bhps, False))
                FprInsertString.ChangeValue("BoundaryPressure", Utilities.ConvertDoubleArrayToByteArray(BoundaryPressures, False))
                FprInsertString.ChangeValue("OilPerOpDay", Utilities.ConvertDoubleArrayToByteArray(OilPerOpDay, False))
                FprInsertString.ChangeValue("TotalGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(TotalGasPerOpDay, False))
                FprInsertString.ChangeValue("WaterPerOpDay", Utilities.ConvertDoubleArrayToByteArray(WaterPerOpDay, False))
                FprInsertString.ChangeValue("LiftGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(GLPerOpDay, False))
                FprInsertString.SubmitCurrentValuesToGroup()
                FlowCharPointsTable += Number_of_Flow_Rates + 1
                .ALQ_lm = CurrentALQ
                ' ValueOfGas is the lift-gas cost divided by the fluid value, and it sets the
                ' slope of the iso-value lines.
                Dim ValueOfGas As Double = WellSegment.ParentReservoir.ForecastProperties.LiftGasCost / WellSegment.ValueOfFluidAtCurrentInstant
                ' Each intercept makes its line pass through the current point (LiftGasUsed,
                ' rate). With ValueOfGas 0.002, OilFrac 0.5, LiftGasUsed 1000 and oil 800, the
                ' intercept is 799, so lift gas 2000 gives 801.
                Dim OilPrOpInc As Double = (Me.RatesCD.Oil - ValueOfGas * OilFrac * Me.RatesCD.LiftGasUsed)
                Dim GasPrOpInc As Double = (Me.RatesCD.ProducedGas - ValueOfGas * GasFrac * Me.RatesCD.LiftGasUsed)
                Dim WaterPrOpInc As Double = (Me.RatesCD.Water - ValueOfGas * WaterFrac * Me.RatesCD.LiftGasUsed)
                For Index As Integer = 0 To Number_of_Flow_Rates
                    ' GLPerOpDay still holds the lift-gas values from the ALQ sweep, so the lines
                    ' are evaluated at those rates.
                    OilPerOpDay(Index) = ValueOfGas * OilFrac * GLPerOpDay(Index) + OilPrOpInc
                    TotalGasPerOpDay(Index) = ValueOfGas * GasFrac * GLPerOpDay(Index) + GasPrOpInc
                    WaterPerOpDay(Index) = ValueOfGas * WaterFrac * GLPerOpDay(Index) + WaterPrOpInc
                Next

                ' A new Double(40) array is 41 zeros. The same byte array fills both pressure
                ' columns because this group carries no pressures.
                Dim DoubleArrayOfExtractionPoints As Byte() = Utilities.ConvertDoubleArrayToByteArray(New Double(Number_of_Flow_Rates) {}, False)
                FprInsertString.ChangeValue("CalculationType", "IsoValue")
                FprInsertString.ChangeValue("JunctionPressure", DoubleArrayOfExtractionPoints)
                FprInsertString.ChangeValue("BoundaryPressure", DoubleArrayOfExtractionPoints)
                FprInsertString.ChangeValue("OilPerOpDay", Utilities.ConvertDoubleArrayToByteArray(OilPerOpDay, False))
                FprInsertString.ChangeValue("TotalGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(TotalGasPerOpDay, False))
                FprInsertString.ChangeValue("WaterPerOpDay", Utilities.ConvertDoubleArrayToByteArray(WaterPerOpDay, False))
                FprInsertString.ChangeValue("LiftGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(GLPerOpDay, False))

                FprInsertString.SubmitCurrentValuesToGroup()
                FlowCharPointsTable += Number_of_Flow_Rates + 1
            End With
        End If
        Return FlowCharPointsTable
    End Function

    ''' <summary>
    ''' Returns 0 without writing anything when there is no PipelineTableCalculation.
    ''' Multi-completion wells get inflow curves summed over their completions along a pressure
    ''' sweep. Other nodes get a two-point "Network" curve built from the current state and the
    ''' *_niocf values.
    ''' </summary>
    Protected Overridable Function WriteManifoldOrReservoirFlowPressureRelation(ByVal FprInsertString As SqlInsertion) As Integer
        Dim TotalCountOfFlowSurfaceInsertions As Integer
        If Me.PipelineTableCalculation Is Nothing Then Return 0
        Dim NumberOfPoints As Integer
        ' 20 steps for multi-completion wells and 2 otherwise. Each array holds NumberOfPoints + 1
        ' elements.
        If Me.ForecastProperties.IsMultiCompletionWell Then 'or add a case for calculation of reservoir flow boundary surfaces
            NumberOfPoints = 20
        Else
            NumberOfPoints = 2
        End If
        Dim Pressures(NumberOfPoints) As Double
        Dim boundaryPressures(NumberOfPoints) As Double
        Dim LinearBoundaryPressures(NumberOfPoints) As Double
        Dim OilPerOpDay(NumberOfPoints) As Double
        Dim TotalGasPerOpDay(NumberOfPoints) As Double
        Dim WaterPerOpDay(NumberOfPoints) As Double
        Dim OilLin(NumberOfPoints) As Double
        Dim TotalGasLin(NumberOfPoints) As Double
        Dim WaterLin(NumberOfPoints) As Double
        Dim OilAftr(NumberOfPoints) As Double
        Dim TotalGasAftr(NumberOfPoints) As Double
        Dim WaterAftr(NumberOfPoints) As Double

        If Me.ForecastProperties.IsMultiCompletionWell Then
            Dim GasPseudoPressure As Boolean = False
            Dim anyShutInCompletions As Boolean = False
            Dim MaxReservoirPressure As Double = 0
            Dim MinReservoirPressure As Double = Double.MaxValue
            For Each ChildNode As Node In Me.ChildNodes
                Dim ThisWell As Well = ChildNode
                If ThisWell.ForecastProperties.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure Then GasPseudoPressure = True
                If ThisWell.ForecastProperties.Status >= NodeStates.ShutInForCurrentTimestep And ThisWell.MaxFluidRateIsNonZero Then
                    Dim pres As Double = ThisWell.CurrentLocalReservoirPressure
                    If MaxReservoirPressure < pres Then MaxReservoirPressure = pres 'Using a reservoir pressure of max for all completions - the lower values will come from linear interpolation of rates between these wells
                    If MinReservoirPressure > pres Then MinReservoirPressure = pres
                    If ThisWell.ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep Then anyShutInCompletions = True
                End If
            Next
            Dim ReservoirBoundaryPressure As Double
            Dim MinWellPressure As Double
            ' For production, the sweep runs from the highest reservoir pressure down to below the
            ' manifold pressure. With manifold 200, maximum 300 and a factor of 0.1, the lowest
            ' well pressure is 190. Injection mirrors this above the manifold pressure.
            If Me.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                ReservoirBoundaryPressure = MaxReservoirPressure
                MinWellPressure = ManifoldPressure - MINIMUM_DBHP_DTHP * (MaxReservoirPressure - ManifoldPressure)
            Else
                MinWellPressure = MinReservoirPressure
                ReservoirBoundaryPressure = ManifoldPressure + MINIMUM_DBHP_DTHP * (ManifoldPressure - MinReservoirPressure)
            End If
            ' The lower end of the sweep is never below 100.
            If MinWellPressure < 100 Then MinWellPressure = 100
            Dim ReservoirPresStep As Double
            Dim ReservoirPressureForAllCalculations As Double
            If Me.ParentNode.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                ReservoirPressureForAllCalculations = MaxReservoirPressure
                ReservoirPresStep = 1.0R
            Else
                ReservoirPressureForAllCalculations = MinReservoirPressure
                ReservoirPresStep = -1.0R
            End If

            For index As Integer = 0 To NumberOfPoints
                ' Interpolates linearly from ReservoirBoundaryPressure to MinWellPressure. From
                ' 300 to 100 in 20 steps this gives 300, 290, ... 100.
                Dim WellPressure As Double = ReservoirBoundaryPressure + (MinWellPressure - ReservoirBoundaryPressure) * index / NumberOfPoints
                Pressures(index) = WellPressure
                boundaryPressures(index) = ReservoirPressureForAllCalculations
                For Each Wellnode As Node In Me.ChildNodes
                    Dim WellSegment As Well = Wellnode
                    If WellSegment.ForecastProperties.Status >= NodeStates.ShutInForCurrentTimestep And WellSegment.MaxFluidRateIsNonZero Then
                        ' The rate at this well pressure, times the multiplier, is capped at
                        ' MaxFluidRateCD divided by uptime. A NaN maximum means no cap.
                        Dim WellRate As Double = WellSegment.FluidFlowRate(WellPressure) * WellSegment.RateMultiplierInCurrentTimeStep
                        Dim MaxCDUFluidRate As Double
                        If Not Double.IsNaN(WellSegment.MaxFluidRateCD) Then
                            MaxCDUFluidRate = WellSegment.MaxFluidRateCD / WellSegment.ForecastProperties.Uptime
                            If WellRate > MaxCDUFluidRate Then WellRate = MaxCDUFluidRate
                        End If
                        ' Only positive rates are added. They are split into phases by the
                        ' completion's OFR, PGFR and WFR.
                        If WellRate > 0 Then
                            OilPerOpDay(index) += WellRate * WellSegment.OFR
                            TotalGasPerOpDay(index) += WellRate * WellSegment.PGFR
                            WaterPerOpDay(index) += WellRate * WellSegment.WFR
                            Dim localpres As Double = WellSegment.CurrentLocalReservoirPressure
                            ' Multiplying by the step flips the comparison. Production keeps the
                            ' lowest local reservoir pressure among the flowing completions, and
                            ' injection keeps the highest.
                            If ReservoirPresStep * boundaryPressures(index) > ReservoirPresStep * localpres Then boundaryPressures(index) = localpres
                        End If
                        ' When any completion uses the gas pseudo-pressure inflow, linearised
                        ' rates are also summed for a Linear group. The AfterShutIns totals then
                        ' take the linearised rates instead of the exact ones.
                        If GasPseudoPressure Then
                            Dim LinRate As Double = WellSegment.FluidFlowRate_Linearisation(WellPressure) * WellSegment.RateMultiplierInCurrentTimeStep
                            If LinRate > 0 Then
                                OilLin(index) += LinRate * WellSegment.OFR
                                TotalGasLin(index) += LinRate * WellSegment.PGFR
                                WaterLin(index) += LinRate * WellSegment.WFR
                                ' The AfterShutIns totals include only Enabled completions. They
                                ' are filled only when at least one completion is shut in for the
                                ' current timestep.
                                If anyShutInCompletions And WellSegment.ForecastProperties.Status = NodeStates.Enabled Then
                                    OilAftr(index) += LinRate * WellSegment.OFR
                                    TotalGasAftr(index) += LinRate * WellSegment.PGFR
                                    WaterAftr(index) += LinRate * WellSegment.WFR
                                End If
                            End If
                        ElseIf anyShutInCompletions And WellSegment.ForecastProperties.Status = NodeStates.Enabled And WellRate > 0 Then
                            OilAftr(index) += WellRate * WellSegment.OFR
                            TotalGasAftr(index) += WellRate * WellSegment.PGFR
                            WaterAftr(index) += WellRate * WellSegment.WFR
                        End If
                    End If
                Next
            Next
            'NB Don't do the shut in points for the linear points
            FprInsertString.ChangeValue("FlowType", FprFlowType.Reservoir.ToString)
            FprInsertString.ChangeValue("CalculationType", "Inflow")
            FprInsertString.ChangeValue("BoundaryPressure", Utilities.ConvertDoubleArrayToByteArray(boundaryPressures, False))
            FprInsertString.ChangeValue("JunctionPressure", Utilities.ConvertDoubleArrayToByteArray(Pressures, False))
            FprInsertString.ChangeValue("OilPerOpDay", Utilities.ConvertDoubleArrayToByteArray(OilPerOpDay, False))
            FprInsertString.ChangeValue("TotalGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(TotalGasPerOpDay, False))
            FprInsertString.ChangeValue("WaterPerOpDay", Utilities.ConvertDoubleArrayToByteArray(WaterPerOpDay, False))
            ' The lift-gas column is cleared because inflow curves carry no lift gas.
            FprInsertString.ChangeValue("LiftGasPerOpDay", Nothing)
            FprInsertString.SubmitCurrentValuesToGroup()

            ' Adds NumberOfPoints for each group submitted.
            TotalCountOfFlowSurfaceInsertions += NumberOfPoints
            If GasPseudoPressure Then
                ' The Linear group keeps the junction pressures set for the Inflow group and
                ' replaces the boundary and rate columns.
                FprInsertString.ChangeValue("CalculationType", "Linear")
                FprInsertString.ChangeValue("BoundaryPressure", Utilities.ConvertDoubleArrayToByteArray(LinearBoundaryPressures, False))
                FprInsertString.ChangeValue("OilPerOpDay", Utilities.ConvertDoubleArrayToByteArray(OilLin, False))
                FprInsertString.ChangeValue("TotalGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(TotalGasLin, False))
                FprInsertString.ChangeValue("WaterPerOpDay", Utilities.ConvertDoubleArrayToByteArray(WaterLin, False))
                FprInsertString.SubmitCurrentValuesToGroup()
                TotalCountOfFlowSurfaceInsertions += NumberOfPoints
            End If
            ' The AfterShutIns group is submitted in every multi-completion case, whether or not
            ' any completion is shut in.
            FprInsertString.ChangeValue("CalculationType", "AfterShutIns")
            Dim PressArray As Byte() = Utilities.ConvertDoubleArrayToByteArray(LinearBoundaryPressures, False)
            FprInsertString.ChangeValue("BoundaryPressure", PressArray)
            If anyShutInCompletions Then
                FprInsertString.ChangeValue("OilPerOpDay", Utilities.ConvertDoubleArrayToByteArray(OilAftr, False))
                FprInsertString.ChangeValue("TotalGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(TotalGasAftr, False))
                FprInsertString.ChangeValue("WaterPerOpDay", Utilities.ConvertDoubleArrayToByteArray(WaterAftr, False))
            Else ' avoid repetitive array construction - put pressures in each of the PerOpDay columns in this case
                FprInsertString.ChangeValue("OilPerOpDay", PressArray)
                FprInsertString.ChangeValue("TotalGasPerOpDay", PressArray)
                FprInsertString.ChangeValue("WaterPerOpDay", PressArray)
            End If
            FprInsertString.SubmitCurrentValuesToGroup()
            TotalCountOfFlowSurfaceInsertions += NumberOfPoints
        Else
            With Me.PipelineTableCalculation
                Dim InitialQuality As Double
                Dim FloLow As Double
                ' Point 0 is the current operating state, with calendar-day rates divided by
                ' uptime to give op-day rates.
                Pressures(0) = Me.ManifoldPressure
                boundaryPressures(0) = Me.OutletPressure
                OilPerOpDay(0) = Me.RatesCD.Oil / Me.ForecastProperties.Uptime
                TotalGasPerOpDay(0) = Me.RatesCD.TotalGas / Me.ForecastProperties.Uptime
                WaterPerOpDay(0) = Me.RatesCD.Water / Me.ForecastProperties.Uptime
                ' The gas-rate line runs through (m_bhp_niocf, m_gas_niocf) and the current point.
                ' A zero pressure difference would divide by zero, so the method returns 0
                ' instead.
                Dim DiffInPresn As Double = Me.ManifoldPressure - .m_bhp_niocf
                If DiffInPresn = 0 Then Return 0 'Internal error
                InitialQuality = (TotalGasPerOpDay(0) - .m_gas_niocf) / DiffInPresn
                FloLow = TotalGasPerOpDay(0) - InitialQuality * Me.ManifoldPressure
                If InitialQuality = 0 Then Return 0 'Internal error
                ' FloHigh is the junction pressure where the extrapolated gas rate reaches zero.
                ' With P0 200, gas 1000, m_bhp_niocf 150 and m_gas_niocf 500, the slope is 10 and
                ' the intercept is -1000, so FloHigh is 100.
                Dim FloHigh As Double = -FloLow / InitialQuality
                Pressures(1) = FloHigh
                TotalGasPerOpDay(1) = 0.0R
                OilPerOpDay(1) = 0.0R
                WaterPerOpDay(1) = 0.0R
                ' The outlet pressure is mapped linearly in the same way. With outlet 50 and
                ' m_thp_niocf 40, the slope is 0.2 and the intercept is 10, so the boundary at
                ' FloHigh 100 is 30.
                InitialQuality = (Me.OutletPressure - .m_thp_niocf) / DiffInPresn
                FloLow = Me.OutletPressure - InitialQuality * Me.ManifoldPressure
                boundaryPressures(1) = FloLow + InitialQuality * FloHigh
            End With

            FprInsertString.ChangeValue("FlowType", FprFlowType.Manifold.ToString)
            FprInsertString.ChangeValue("CalculationType", "Network")
            FprInsertString.ChangeValue("BoundaryPressure", Utilities.ConvertDoubleArrayToByteArray(boundaryPressures, False))
            FprInsertString.ChangeValue("JunctionPressure", Utilities.ConvertDoubleArrayToByteArray(Pressures, False))
            FprInsertString.ChangeValue("OilPerOpDay", Utilities.ConvertDoubleArrayToByteArray(OilPerOpDay, False))
            FprInsertString.ChangeValue("TotalGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(TotalGasPerOpDay, False))
            FprInsertString.ChangeValue("WaterPerOpDay", Utilities.ConvertDoubleArrayToByteArray(WaterPerOpDay, False))
            FprInsertString.SubmitCurrentValuesToGroup()
            ' Counts the two written points.
            TotalCountOfFlowSurfaceInsertions += 2
        End If
        Return TotalCountOfFlowSurfaceInsertions
    End Function

    ''' <summary>
    ''' Prepares the node as a network's head node. It widens the parent line, moves the pictogram,
    ''' sets every scenario's uptime option to factor-only, and then sets the parent network.
    ''' </summary>
    Friend Sub SetPropertiesForBeingHeadNode(ByVal InNetwork As Network)
        With Me.m_PictogramProps
            .ParentLineWidth = 3.0R
            .UpdateCoordinates(60, 20, False)
        End With
        For Each fp As NodeProperties In Me.ScenarioEntities
            fp.UptimeOption = NodeProperties.UptimeOptions.UptimeFactorOnly
        Next
        Me.m_SetParentNetwork(InNetwork)

    End Sub

    ''' <summary>
    ''' Shut-in nodes at and below this node are reopened first, so the uptime factors and well
    ''' potentials that follow are recomputed against the reopened states.
    ''' </summary>
    Friend Overrides Sub UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
        Me.ReopenIfShutIn()
        For Each LowerNode As Node In Me.AllLowerNodes
            LowerNode.ReopenIfShutIn()
        Next
        Me.ForecastProperties.UpdateUptimeFactorsForMeAndLowerNodes()
        ' A base node updates its own potential. Otherwise each base node anywhere below this node
        ' is updated.
        If Me.NodeTypeIsBase Then
            Dim WellSegment As Well = Me
            WellSegment.UpdateWellPotential()
        Else
            For Each LowerNode As Node In Me.AllLowerNodes
                If LowerNode.NodeTypeIsBase Then
                    Dim WellSegment As Well = LowerNode
                    WellSegment.UpdateWellPotential()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates at most one calculation object, chosen by PressureCalcType. No object is created
    ''' when the node does not use a pressure table or has another type. An exception is reported
    ''' through ErrorsFromCoreApp rather than rethrown, which leaves the node without the object.
    ''' </summary>
    Friend Sub SetUpPressureTableCalculationObjectIfToBeUsed()
        Try
            If Me.ForecastProperties.IsUsingPressureTable Then
                Select Case Me.ForecastProperties.PressureCalcType
                    Case NodeProperties.PressureCalcTypes.VfpTable
                        Me.m_PipelineTableCalculation = New Node.PipelineTable_Calculation(Me)
                    Case NodeProperties.PressureCalcTypes.CompressionRatioVsGasRateTable
                        Me.m_CompressorTableCalculation = New Node.CompressorTable_Calculation(Me)
                    Case NodeProperties.PressureCalcTypes.HeadVsLiquidRateTable
                        Me.m_PumpTableCalculation = New Node.PumpTable_Calculation(Me)
                End Select
            End If
        Catch ex As Exception
            Utilities.ErrorsFromCoreApp(False, ex, Me.Name & " - unable to set up pressure table. ", Me)
        End Try
    End Sub

End Class
