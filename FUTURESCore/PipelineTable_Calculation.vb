' Builds and maintains a linear approximation of a node's manifold pressure from a pipeline or
' tubing lift table. UpdateLinearConstants moves a linearisation point (FLO_lm, GFR_lm, WFR_lm,
' ALQ_lm and THP_lm) toward the node's latest rates. It picks a path for a base node, for a
' multi-completion well or for any other node, then applies the chain rule at that point to set
' the per-phase, THP and piecewise lift-gas coefficients and a constant.
' ManifoldPressure_LinearApproximation evaluates that linear form, while ManifoldPressure_Exact
' interpolates the table directly, less the node's datum shift. Each update ends by recording the
' node's current solution in the _ocf fields, first copying the earlier record into the _niocf
' fields when the manifold pressure has changed.
Imports FUTURES.Core.Network

Partial Class Node


    ''' <summary>
    ''' Holds state across calls, so UpdateLinearConstants must run before the linear approximation
    ''' or dBhp_dLiftGas are used; the inherited m_dBhp_* coefficients and m_BhpConstant are only
    ''' set there.
    ''' </summary>
    Public Class PipelineTable_Calculation
        Inherits PressureTable_Calculation

        ''' <summary>
        ''' Record of the solution for Bhp at the last solution of a lift table where the well produced at the user-specified oil rate, 
        ''' gas rate and water rate and where a zero lift gas rate was optimal, i.e. the further lift gas rate given to the well by gas lift
        ''' allocation is zero but there is available lift gas at the manifold. Note that the
        ''' rates are during lift gas allocation, i.e. during the optimisation - usually before the final step of allocating rates to wells. 
        ''' So if some
        ''' rate multiples are applied to the network and well rates, this recorded solution would be 
        ''' after the rate multiples have been applied.
        ''' </summary>
        Dim m_bhp_ocf As Double = Double.NaN

        ''' <summary>
        ''' Companion values of the same record: rates with the time-step rate multiple removed, THP
        ''' and THP beyond the choke. All are NaN until the first completed UpdateLinearConstants
        ''' writes them.
        ''' </summary>
        Dim m_gas_ocf As Double = Double.NaN
        Dim m_thp_ocf As Double = Double.NaN
        Dim m_thpBeyondChoke_ocf As Double = Double.NaN
        Dim m_oil_ocf As Double = Double.NaN
        Dim m_water_ocf As Double = Double.NaN
        Dim m_liftGas_ocf As Double = Double.NaN

        ''' <summary>
        ''' Record of the solution for Bhp at the last solution of a lift table where the well produced at a non-zero further lift gas rate given by lift gas
        ''' allocation. So this is a record for a non-zero further lift gas rate given to the well by gas lift
        ''' allocation. At this value of Bhp the well produced at the user-specified oil rate, 
        ''' gas rate and water rate. Note that the
        ''' rates are during lift gas allocation, i.e. during the optimisation - usually before the final step of allocating rates to wells. So if some
        ''' rate multiples are applied to the network and well rates, this recorded solution would be 
        ''' after the rate multiples have been applied.
        ''' </summary>
        Friend m_bhp_niocf As Double = Double.NaN

        ''' <summary>
        ''' The earlier record, copied from the matching _ocf fields only when the node's manifold
        ''' pressure differs from the one last recorded.
        ''' </summary>
        Friend m_gas_niocf As Double = Double.NaN
        Friend m_thp_niocf As Double = Double.NaN
        Dim m_oil_niocf As Double = Double.NaN
        Dim m_water_niocf As Double = Double.NaN
        Dim m_liftGas_niocf As Double = Double.NaN

        ''' <summary>
        ''' Assigned once in the constructor and released in Delete; every _lm setter reads its
        ''' ranges, so it must be set before any of them.
        ''' </summary>
        Dim m_Pipeline_Table As PipelineTable

        ''' <summary>
        ''' One pressure slope per gas-lift allocation step. Element k covers lift gas from
        ''' k*GasStep to (k+1)*GasStep. It is resized, and so zeroed, on each UpdateLinearConstants.
        ''' </summary>
        Dim m_dBhp_dLiftGas() As Double

        Dim m_ALQ_lm As Double = Double.NaN

        ''' <summary>
        ''' The setter clamps into [MinALQ, MaxALQ]. For example, with MaxALQ = 100, assigning 150
        ''' stores 100, so callers can assign raw estimates.
        ''' </summary>
        Friend Property ALQ_lm As Double
            Get
                Return m_ALQ_lm
            End Get
            Set(value As Double)
                m_ALQ_lm = Utilities.ApplyLowerAndUpperBounds(value, Pipeline_Table.MinALQ, Pipeline_Table.MaxALQ)
            End Set
        End Property

        Dim m_FLO_lm As Double = Double.NaN


        ''' <summary>
        ''' Clamps between the first and last of the NFLO entries in SetOfValuesArrays(0). The same
        ''' array positions appear in the derivative vector: 0 is flow, 2 water fraction, 3 gas
        ''' fraction.
        ''' </summary>
        Friend Property FLO_lm As Double
            Get
                Return m_FLO_lm
            End Get
            Set(value As Double)
                With Pipeline_Table
                    m_FLO_lm = Utilities.ApplyLowerAndUpperBounds(value, .SetOfValuesArrays(0)(0), .SetOfValuesArrays(0)(.NFLO - 1))
                End With
            End Set
        End Property

        Dim m_GFR_lm As Double = Double.NaN


        ''' <summary>
        ''' Clamps to the first and last of the NGFR entries in SetOfValuesArrays(3).
        ''' </summary>
        Friend Property GFR_lm As Double
            Get
                Return m_GFR_lm
            End Get
            Set(value As Double)
                With Pipeline_Table
                    m_GFR_lm = Utilities.ApplyLowerAndUpperBounds(value, .SetOfValuesArrays(3)(0), .SetOfValuesArrays(3)(.NGFR - 1))
                End With
            End Set
        End Property

        Dim m_WFR_lm As Double = Double.NaN


        ''' <summary>
        ''' Clamps to the first and last of the NWFR entries in SetOfValuesArrays(2).
        ''' </summary>
        Friend Property WFR_lm As Double
            Get
                Return m_WFR_lm
            End Get
            Set(value As Double)
                With Pipeline_Table
                    m_WFR_lm = Utilities.ApplyLowerAndUpperBounds(value, .SetOfValuesArrays(2)(0), .SetOfValuesArrays(2)(.NWFR - 1))
                End With
            End Set
        End Property

        ''' <summary>
        ''' THP_lm is moved by WeightedUpdate on every path. BHP_lm is written only by the base-node
        ''' and multi-completion paths.
        ''' </summary>
        Friend THP_lm As Double = Double.NaN
        Friend BHP_lm As Double = Double.NaN


        Public ReadOnly Property Pipeline_Table As PipelineTable
            Get
                Return m_Pipeline_Table
            End Get
        End Property


        ''' <summary>
        ''' Drops the table reference before the base class cleans up; nothing here should be called
        ''' afterwards.
        ''' </summary>
        Public Overrides Sub Delete()
            m_Pipeline_Table = Nothing
            MyBase.Delete()
        End Sub


        ''' <summary>
        ''' Uses the table held by the matching node in the parent model's scenario run when both
        ''' carry the same TopPipelineId, otherwise the forecast node's own table. The table is
        ''' assigned before ALQ_lm because the ALQ_lm setter reads its bounds.
        ''' </summary>
        Sub New(ForNode As Node)
            MyBase.New(ForNode)

            Dim TestNode As Node = CType(ForNode.MeInParentModel_ForEntityInForecastRun, Node)
            Dim ScenRun As Scenario = ForNode.ParentModel.MeAsForecastRun.ForecastDefinition.ScenarioRun
            Dim TestNodeProperties As NodeProperties = CType(TestNode(ScenRun), NodeProperties)
            If ForNode.ForecastProperties.TopPipelineId = TestNodeProperties.TopPipelineId Then
                m_Pipeline_Table = TestNodeProperties.TopPipeline
            Else
                m_Pipeline_Table = ForNode.ForecastProperties.TopPipeline
            End If

            ALQ_lm = Pipeline_Table.MaxALQ
            ' Start in stable conditions. Ensures that if a valid solution exists, 
            ' it will always be found. Drawback is that it sometimes takes extra time. 
        End Sub


        ''' <summary>
        ''' Recomputed from the four table parameters on every read rather than stored.
        ''' RatesFromTableParameters returns oil, gas, water and lift gas at indices 0 to 3.
        ''' </summary>
        Friend ReadOnly Property Oil_lm As Double
            Get
                Return Pipeline_Table.RatesFromTableParameters(FLO_lm, GFR_lm, WFR_lm, ALQ_lm)(0)
            End Get
        End Property


        Friend ReadOnly Property Gas_lm As Double
            Get
                Return Pipeline_Table.RatesFromTableParameters(FLO_lm, GFR_lm, WFR_lm, ALQ_lm)(1)
            End Get
        End Property


        Friend ReadOnly Property Water_lm As Double
            Get
                Return Pipeline_Table.RatesFromTableParameters(FLO_lm, GFR_lm, WFR_lm, ALQ_lm)(2)
            End Get
        End Property


        Friend ReadOnly Property LiftGas_lm As Double
            Get
                Return Pipeline_Table.RatesFromTableParameters(FLO_lm, GFR_lm, WFR_lm, ALQ_lm)(3)
            End Get
        End Property

        ''' <summary>
        ''' The pipeline/tubing correlation which relates the THP, flowing gradient and gas lift in a 
        ''' vertical multiphase tubing lift table.
        ''' </summary>
        Default Friend Overrides ReadOnly Property ManifoldPressure_Exact(OilRate As Double, GasRate As Double, WaterRate As Double, THP As Double, Optional LiftGasRate As Double = 0.0) As Double
            Get
                ' Element 5 of the vector is the pressure after the datum shift. Elements 0 to 4
                ' are the derivatives used in UpdateLinearConstants.
                Return Me.ManifoldPressureAndDerivatives(OilRate, GasRate, WaterRate, THP, LiftGasRate)(5)
            End Get
        End Property

        ''' <summary>
        ''' The manifold pressure determined by interpolating in the lift table, given 
        ''' the values of the table parameters.
        ''' </summary>
        Public ReadOnly Property ManifoldPressureFromTableParams(FloVal As Double, GfrVal As Double, WfrVal As Double, ThpVal As Double, Optional AlqVal As Double = 0.0) As Double
            Get
                Return Me.ManifoldPressureAndDerivsFromTableParams(FloVal, GfrVal, WfrVal, ThpVal, AlqVal)(5)
            End Get
        End Property

        ''' <summary>
        ''' Only element 5 is shifted: a constant offset leaves the derivatives unchanged. For
        ''' example, a table pressure of 200 with a shift of 15 returns 185.
        ''' </summary>
        Public ReadOnly Property ManifoldPressureAndDerivatives(OilRate As Double, GasRate As Double, WaterRate As Double, THP As Double, Optional LiftGasRate As Double = 0) As Double()
            Get
                Dim Results As Double() = Pipeline_Table.ManifoldPressureAndDerivatives(OilRate, GasRate, WaterRate, THP, LiftGasRate)
                Results(5) -= Node.ForecastProperties.NodeToPipelineDatumShift
                Return Results
            End Get
        End Property

        Public ReadOnly Property ManifoldPressureAndDerivsFromTableParams(FloVal As Double, GfrVal As Double, WfrVal As Double, ThpVal As Double, Optional AlqVal As Double = 0.0) As Double()
            Get
                Dim Results As Double() = Pipeline_Table.ManifoldPressureAndDerivsFromTableParams(FloVal, GfrVal, WfrVal, ThpVal, AlqVal)
                Results(5) -= Node.ForecastProperties.NodeToPipelineDatumShift
                Return Results
            End Get
        End Property

        ''' <summary>
        ''' Treats the node's rates to its parent as zero when every component is within 1e-6 of
        ''' zero.
        ''' </summary>
        Private ReadOnly Property AllZeroRatesToParentFromSimplex As Boolean
            Get
                Return Me.Node.RatesToParentCD.IsAllZero(0.000001)
            End Get
        End Property
        ''' <summary>
        ''' Converts the calendar-day rate with the multiplier to an operating-day rate without it.
        ''' When all rates are zero it falls back to 1.01 times the linearisation-point rate, so
        ''' Oil_lm = 500 records 505.
        ''' </summary>
        Private ReadOnly Property OilRateFromSimplexWithMultiplierRemoved As Double
            Get
                If AllZeroRatesToParentFromSimplex = False Then
                    Return Node.RatesToParentCD.Oil * Node.FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                Else
                    Return 1.01 * Oil_lm
                End If
            End Get
        End Property
        Private ReadOnly Property WaterRateFromSimplexWithMultiplierRemoved As Double
            Get
                If AllZeroRatesToParentFromSimplex = False Then
                    Return Node.RatesToParentCD.Water * Node.FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                Else
                    Return 1.01 * Water_lm
                End If
            End Get
        End Property
        ''' <summary>
        ''' Reads the node's own RatesCD, unlike the oil and water properties, which read the rates
        ''' to the parent.
        ''' </summary>
        Private ReadOnly Property LiftGasRateFromSimplexWithMultiplierRemoved As Double
            Get
                If AllZeroRatesToParentFromSimplex = False Then
                    Return Node.RatesCD.LiftGas * Node.FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                Else
                    Return 1.01 * LiftGas_lm
                End If
            End Get
        End Property
        ''' <summary>
        ''' Formation gas: the node's total gas converted, less the lift gas. For example, 1200
        ''' total and 200 lift gas give 1000.
        ''' </summary>
        Private ReadOnly Property GasRateFromSimplexWithMultiplierRemoved As Double
            Get
                If AllZeroRatesToParentFromSimplex = False Then
                    Return Node.RatesCD.TotalGas * Node.FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier - LiftGasRateFromSimplexWithMultiplierRemoved
                Else
                    Return 1.01 * Gas_lm
                End If
            End Get
        End Property

        ''' <summary>
        ''' Sets the point for a multi-completion well in this order: THP, then ALQ, then a
        ''' bottom-hole solution, a retry at maximum ALQ, shutting in completions, and finally the
        ''' flow, gas and water parameters from reservoir rates.
        ''' </summary>
        Private Sub UpdatePointForLinearConstantsForMultiCompletionWell()
            With Me.Node
                Dim thp_proposed As Double = .OutletPressureBeyondChoke
                ' An outlet pressure of NaN, 1 or 0 counts as unset and is replaced by the node's
                ' rate-limiting THP bound.
                If Double.IsNaN(thp_proposed) Or thp_proposed = 1 Or thp_proposed = 0 Then
                    thp_proposed = .RateLimitingBoundOnThpIncorporatingParentManifoldBound()
                End If
                THP_lm = WeightedUpdate(THP_lm, thp_proposed, 0.4)

                Dim BhpSolution As Double, FlowDirection As Double
                Dim ReservoirRates() As Double, TableParameters() As Double
                Dim alq_lmMultiplied As Double

                ' ALQ comes from zero when the node has a zero lift gas constraint. Otherwise it
                ' comes from the last recorded solution, divided by the current rate multiplier
                ' because that record includes the rate multiples. Failing both, it is the middle
                ' of the table's ALQ range.
                If .HasZeroLiftGasConstraint Then
                    ALQ_lm = 0
                ElseIf Not (m_oil_ocf = 0 And m_gas_ocf = 0) Then
                    alq_lmMultiplied = Pipeline_Table.TableParametersFromRates(m_oil_ocf, m_gas_ocf, m_water_ocf, m_liftGas_ocf)(3)
                    ALQ_lm = WeightedUpdate(ALQ_lm, alq_lmMultiplied / Me.Node.RateMultiplierInCurrentTimeStep, 0.4)
                Else
                    ALQ_lm = 0.5 * (Pipeline_Table.MinALQ + Pipeline_Table.MaxALQ)
                End If

                ' When no solution exists at the chosen ALQ, a retry at MaxALQ gives the most lift
                ' before the well is shut in.
                BhpSolution = .FindLocalSolutionForBhpInMultiCompletionWell()
                If Double.IsNaN(BhpSolution) And ALQ_lm < Pipeline_Table.MaxALQ Then
                    ALQ_lm = Pipeline_Table.MaxALQ
                    BhpSolution = .FindLocalSolutionForBhpInMultiCompletionWell()
                End If
                ' With no solution even at MaxALQ, the well is shut in and its flow, gas and water
                ' parameters stay where they were.
                If Double.IsNaN(BhpSolution) Then
                    .ShutInForCurrentTimeStep()
                    Exit Sub
                End If

                ' The sign makes one test serve both network types. For production, a completion
                ' is shut when reservoir pressure is at or below Bhp; for injection, when it is at
                ' or above. For example, production with reservoir 250 and Bhp 260 shuts the
                ' completion in.
                If Me.Node.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                    FlowDirection = 1
                Else
                    FlowDirection = -1
                End If

                ' Completions whose reservoir pressure cannot drive flow against the solved bottom hole pressure are shut in.
                For Each ChildNode As Node In .ChildNodes
                    If ChildNode.ForecastProperties.Status = NodeStates.Enabled Then
                        Dim Completion As Well = CType(ChildNode, Well)
                        Dim ReservoirPressure As Double = Completion.CurrentLocalReservoirPressure
                        If FlowDirection * ReservoirPressure <= FlowDirection * BhpSolution Then
                            Completion.ShutInForCurrentTimeStep()
                        End If
                    End If
                Next

                ' Reservoir rates at the solved Bhp become table parameters with zero lift gas. If
                ' the flow parameter falls below Pipeline_Table(0), the node is shut in instead of
                ' moving the point.
                ReservoirRates = .ReservoirRatesForMultiCompletionWell(BhpSolution)
                TableParameters = Pipeline_Table.TableParametersFromRates(ReservoirRates(0), ReservoirRates(1), ReservoirRates(2), 0)
                If TableParameters(0) >= Pipeline_Table(0) Then
                    FLO_lm = TableParameters(0)
                    GFR_lm = TableParameters(1)
                    WFR_lm = TableParameters(2)
                    BHP_lm = BhpSolution
                Else
                    Me.Node.ShutInForCurrentTimeStep()
                End If
            End With
        End Sub

        ''' <summary>
        ''' Move the linearisation point.
        ''' </summary>
        Friend Overrides Sub UpdateLinearConstants()
            ' Order of the work: check the table type, size the lift-gas slopes, seed the point on
            ' the first call, move it by node kind, evaluate the table there, build chain-rule
            ' coefficients, fit lift-gas slopes, set the constant, then record the solution.
            If Node.ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep Then
                Exit Sub
            End If

            ' A production network rejects an injection table, and any other network rejects a
            ' production table; either mismatch abandons the node.
            If Node.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                If Pipeline_Table.TableType = DatabasePipeline.VFPTableTypes.Inj Then
                    Me.Node.Abandon("An injection lift table has been assigned, instead of a production lift table. ")
                    Exit Sub
                End If
            Else
                If Pipeline_Table.TableType = DatabasePipeline.VFPTableTypes.Prod Then
                    Me.Node.Abandon("A production lift table has been assigned, instead of an injection lift table. ")
                    Exit Sub
                End If
            End If

            Dim IntNALQ As Integer = Me.Node.ForecastProperties.NumberOfGasLiftAllocationVariables

            ' With zero allocation variables this gives an empty array, and the lift-gas block
            ' below is skipped.
            ReDim m_dBhp_dLiftGas(IntNALQ - 1)

            ' -----------------------------------------------------------------------------
            ' ZERO PRODUCTION HEURISTIC - start
            '
            ' If there is no initial estimate of the linearisation point, start in the 
            ' middle of the table.
            If Not m_HadInitialEstimateOfLinearisationPoint Then
                ' First-call seed: the midpoint of Pipeline_Table(0) and Pipeline_Table(NFLO - 1)
                ' for flow, the first gas and water fraction values, and the node's rate-limiting
                ' THP bound.
                FLO_lm = 0.5 * (Pipeline_Table(0) + Pipeline_Table(Pipeline_Table.NFLO - 1))
                GFR_lm = Pipeline_Table.GfrVals(0)
                WFR_lm = Pipeline_Table.WfrVals(0)
                THP_lm = Node.RateLimitingBoundOnThpIncorporatingParentManifoldBound()

                If Node.HasZeroLiftGasConstraint() = True Then
                    ' Zero lift gas constraint should be applied if a venting constraint is applied to the node, even if its parent is a continuous process. 
                    ALQ_lm = 0
                Else
                    ALQ_lm = 0.5 * (Pipeline_Table.MinALQ + Pipeline_Table.MaxALQ)
                End If
            End If
            ' ZERO PRODUCTION HEURISTIC - end
            ' -----------------------------------------------------------------------------

            If Me.Node.NodeTypeIsBase = True Then
                ' Exactly one path runs: base nodes, then multi-completion wells, then every other
                ' node.
                UpdatePointForLinearConstantsForWells()

            ElseIf Me.Node.ForecastProperties.IsMultiCompletionWell Then
                UpdatePointForLinearConstantsForMultiCompletionWell()
            Else

                ' Manifold pressure constraints are assumed to come OUTSIDE any pipeline tables.
                ' Pipeline tables should assume infinite capacity.
                UpdatePointForLinearConstantsForNonWellNode()

            End If

            ' ------------------------------------------------------------

            m_HadInitialEstimateOfLinearisationPoint = True

            ' Evaluates the table once at the point. Elements 0 to 4 are derivatives with respect
            ' to flow, THP, water fraction, gas fraction and lift quantity; element 5 is the
            ' pressure.
            Dim ManifoldPressureAndDeriv() As Double = ManifoldPressureAndDerivatives(Oil_lm, Gas_lm, Water_lm, THP_lm, LiftGas_lm)

            Dim LiquidRate_lm As Double = Oil_lm + Water_lm

            ' Derivatives of the table's flow, water fraction, gas fraction and lift quantity parameters with respect to the phase rates.
            Dim dFlo_dOil As Double, dFlo_dGas As Double, dFlo_dWater As Double
            Dim dWfr_dOil As Double, dWfr_dGas As Double, dWfr_dWater As Double
            Dim dGfr_dOil As Double, dGfr_dGas As Double, dGfr_dWater As Double
            Dim dAlq_dOil As Double, dAlq_dWater As Double, dAlq_dGas As Double

            ' The flow parameter is a sum of phase rates, so its derivative is 1 for each phase it
            ' includes and 0 for the rest. Liquid counts both oil and water.
            Select Case Pipeline_Table.FLO
                Case PipelineTable.FLO_Setting.OIL
                    dFlo_dOil = 1
                Case PipelineTable.FLO_Setting.GAS
                    dFlo_dGas = 1
                Case PipelineTable.FLO_Setting.LIQUID
                    dFlo_dOil = 1
                    dFlo_dWater = 1
                Case PipelineTable.FLO_Setting.WATER
                    dFlo_dWater = 1
                Case Else
                    Throw New ApplicationException("Unexpected flow rate variable, '" & Pipeline_Table.FLO.ToString() & "' in the pipeline table of " & Node.Name & ". Please contact Example Support - tel +44 00 0000 0000 or email support@vendor.example. ")
            End Select

            ' Quotient-rule derivatives of the water fraction, left at zero when the denominator
            ' is zero. WOR = W/O gives dW = 1/O and dO = -W/O². With O = 300 and W = 100 that is
            ' dO ≈ -0.00111 and dW ≈ 0.00333. WCT = W/(O+W) gives dW = O/L² and dO = -W/L².
            Select Case Pipeline_Table.WFR
                Case PipelineTable.WFR_Setting.WOR
                    If Oil_lm > 0 Then
                        dWfr_dOil = -Water_lm / (Oil_lm * Oil_lm)
                        dWfr_dWater = 1 / Oil_lm
                    End If
                Case PipelineTable.WFR_Setting.WGR
                    If Gas_lm > 0 Then
                        dWfr_dGas = -Water_lm / (Gas_lm * Gas_lm)
                        dWfr_dWater = 1 / Gas_lm
                    End If
                Case PipelineTable.WFR_Setting.WCT
                    If LiquidRate_lm > 0 Then
                        dWfr_dWater = Oil_lm / (LiquidRate_lm * LiquidRate_lm)
                        dWfr_dOil = -Water_lm / (LiquidRate_lm * LiquidRate_lm)
                    End If
                Case PipelineTable.WFR_Setting.NONE
                    ' do nothing
                Case Else
                    Throw New ApplicationException("Unexpected water fraction variable, '" & CStr(Pipeline_Table.WFR) & "' in the pipeline table of " & Node.Name & ". Please contact Example Support - tel +44 00 0000 0000 or email support@vendor.example. ")
            End Select


            ' The same rule for the gas fraction: GLR = G/L, OGR = O/G, GOR = G/O and LGR = L/G.
            ' For GOR with O = 200 and G = 1000, dO = -1000/40000 = -0.025 and dG = 0.005.
            Select Case Pipeline_Table.GFR
                Case PipelineTable.GFR_Setting.GLR
                    If LiquidRate_lm > 0 Then
                        dGfr_dGas = 1 / LiquidRate_lm
                        dGfr_dOil = -Gas_lm / (LiquidRate_lm * LiquidRate_lm)
                        dGfr_dWater = dGfr_dOil
                    End If
                Case PipelineTable.GFR_Setting.OGR
                    If Gas_lm > 0 Then
                        dGfr_dOil = 1 / Gas_lm
                        dGfr_dGas = -Oil_lm / (Gas_lm * Gas_lm)
                    End If
                Case PipelineTable.GFR_Setting.GOR
                    If Oil_lm > 0 Then
                        dGfr_dOil = -Gas_lm / (Oil_lm * Oil_lm)
                        dGfr_dGas = 1 / Oil_lm
                    End If
                Case PipelineTable.GFR_Setting.LGR
                    If Gas_lm > 0 Then
                        dGfr_dOil = 1 / Gas_lm

                        dGfr_dWater = dGfr_dOil

                        dGfr_dGas = -LiquidRate_lm / (Gas_lm * Gas_lm)
                    End If
                Case PipelineTable.GFR_Setting.NONE
                    ' do nothing
                Case Else
                    Throw New ApplicationException("Unexpected gas fraction variable, '" & CStr(Pipeline_Table.GFR) & "' in the pipeline table of " & Node.Name & ". Please contact Example Support - tel +44 00 0000 0000 or email support@vendor.example. ")
            End Select


            ' IGLR = lift gas/L and TGLR = (lift gas + G)/L. Only their dependence on the phase
            ' rates is kept here; lift gas itself is covered by the stepped slopes below. Settings
            ' not listed leave these derivatives at zero without raising an error.
            Select Case Pipeline_Table.ALQ
                Case PipelineTable.ALQ_Setting.IGLR
                    If LiquidRate_lm <> 0 Then
                        dAlq_dOil = -LiftGas_lm / (LiquidRate_lm * LiquidRate_lm)
                        dAlq_dWater = dAlq_dOil
                    End If
                Case PipelineTable.ALQ_Setting.TGLR
                    If LiquidRate_lm <> 0 Then
                        dAlq_dOil = -(LiftGas_lm + Gas_lm) / (LiquidRate_lm * LiquidRate_lm)
                        dAlq_dWater = dAlq_dOil
                        dAlq_dGas = 1 / LiquidRate_lm
                    End If
                Case PipelineTable.ALQ_Setting.NONE
            End Select

            Dim dBhpdFlo As Double = ManifoldPressureAndDeriv(0)

            Dim isInUnstableFlow As Boolean = False

            ' For production, pressure falling as flow rises marks unstable flow; for injection,
            ' the sign is reversed.
            If Node.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                ' If increasing the flow decreases the manifold pressure, 
                ' the flow is unstable.
                If dBhpdFlo < 0 Then
                    isInUnstableFlow = True
                End If
            Else
                If dBhpdFlo > 0 Then
                    isInUnstableFlow = True
                End If
            End If

            Node.SetIsInUnstableFlow(isInUnstableFlow)
            ' The node's unstable-flow flag is always set. Only nodes that are neither base nodes
            ' nor multi-completion wells lose their flow derivative.
            If isInUnstableFlow = True And Not (Me.Node.NodeTypeIsBase = True Or Me.Node.ForecastProperties.IsMultiCompletionWell = True) Then
                ' Unstable conditions.
                dBhpdFlo = 0
            End If

            Dim dBhpdWfr As Double = ManifoldPressureAndDeriv(2)
            Dim dBhpdGfr As Double = ManifoldPressureAndDeriv(3)
            Dim dBhpdAlq As Double

            ' A table with no ALQ values has no lift-quantity derivative to read, so dBhpdAlq
            ' stays zero.
            If Pipeline_Table.NALQ = 0 Then
                m_dBhp_dOil = dBhpdFlo * dFlo_dOil + dBhpdWfr * dWfr_dOil + dBhpdGfr * dGfr_dOil
                m_dBhp_dWater = dBhpdFlo * dFlo_dWater + dBhpdWfr * dWfr_dWater + dBhpdGfr * dGfr_dWater
                m_dBhp_dGas = dBhpdFlo * dFlo_dGas + dBhpdWfr * dWfr_dGas + dBhpdGfr * dGfr_dGas
            Else
                dBhpdAlq = ManifoldPressureAndDeriv(4)
                m_dBhp_dOil = dBhpdFlo * dFlo_dOil + dBhpdWfr * dWfr_dOil + dBhpdGfr * dGfr_dOil + dBhpdAlq * dAlq_dOil
                m_dBhp_dWater = dBhpdFlo * dFlo_dWater + dBhpdWfr * dWfr_dWater + dBhpdGfr * dGfr_dWater + dBhpdAlq * dAlq_dWater
                m_dBhp_dGas = dBhpdFlo * dFlo_dGas + dBhpdWfr * dWfr_dGas + dBhpdGfr * dGfr_dGas + dBhpdAlq * dAlq_dGas
            End If

            ' A table with a single THP value gives no usable derivative with respect to the THP.
            If Pipeline_Table.NTHP > 1 Then

                m_dBhp_dThp = ManifoldPressureAndDeriv(1)
            Else
                ' A slope of 1 makes manifold pressure follow THP one-for-one.
                m_dBhp_dThp = 1
            End If

            ' This limit purely for if/when the network describes a situation 
            ' where a manifold has many wells and a choke which is not yet choked,
            ' and whose pressure is dictated by a constraint, 
            ' and which therefore has a zero derivative respect to each THP.
            If m_dBhp_dThp < MINIMUM_DBHP_DTHP Then
                m_dBhp_dThp = MINIMUM_DBHP_DTHP
            End If

            ' Used only for this check. Any NaN or infinite factor makes the product NaN or
            ' infinite (infinity times zero is NaN), so one test screens all six.
            Dim dBhp_Total As Double = m_dBhp_dOil * m_dBhp_dGas * m_dBhp_dWater * dBhpdAlq * dBhpdFlo * m_dBhp_dThp
            Dim myError As String
            If Double.IsNaN(dBhp_Total) Or Double.IsInfinity(dBhp_Total) Then
                myError = "Non-numeric or infinite value encountered when linearising pipeline/tubing '" & Pipeline_Table.DatabaseLongName & "'"
                Dim NewLogEntry As LogEntry = New LogEntry
                NewLogEntry.AboutEntity = Me.Node
                NewLogEntry.EntryType = LogEntryTypes.Calculation_Problem
                NewLogEntry.TextOfEntry = myError
                NewLogEntry.WriteAndClear()
                Me.Node.Abandon(myError)
                Exit Sub
            End If

            With Me.Node

                ' Fits one slope per equal lift-gas step by finite differences of the exact
                ' pressure, with the other rates and THP fixed. For example, a maximum of 1000
                ' over 4 steps gives GasStep 250 and evaluations at 0, 250, 500, 750 and 1000.
                If IntNALQ > 0 Then


                    Dim GasStep As Double, MaxLiftGasRate As Double

                    MaxLiftGasRate = .MaxLiftGasRateInCalculations(False) * .FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                    ' Falls back to DefaultWellMaxLiftGas when the node gives no maximum.
                    If Double.IsNaN(MaxLiftGasRate) Then
                        MaxLiftGasRate = DefaultWellMaxLiftGas
                    End If

                    GasStep = MaxLiftGasRate / IntNALQ
                    ' Increasing Gas Lift to Well backwards, oil rate, gas rate constant

                    If GasStep > 0 Then

                        Dim LastBhp As Double, ThisBhp As Double, EstimatedMaximumAlqForPipeline As Integer, Alg As Integer

                        ' The index of the step holding the node's current lift gas. With 600 and
                        ' a step of 250, 2.4 truncates to 2. Exactly 500 gives 1.99999999, so 1,
                        ' and a rate on a step boundary counts in the lower step.
                        EstimatedMaximumAlqForPipeline = CInt(Math.Truncate(Me.Node.RatesCD.LiftGas * .FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier / GasStep - 0.00000001))
                        ' The small subtraction is for rounding errors.

                        If EstimatedMaximumAlqForPipeline >= IntNALQ Then EstimatedMaximumAlqForPipeline = IntNALQ - 1

                        LastBhp = Me.ManifoldPressure_Exact(Oil_lm, Gas_lm, Water_lm, THP_lm, 0)
                        For Alg = 1 To IntNALQ
                            ThisBhp = Me.ManifoldPressure_Exact(Oil_lm, Gas_lm, Water_lm, THP_lm, Alg * GasStep)

                            m_dBhp_dLiftGas(Alg - 1) = (ThisBhp - LastBhp) / GasStep

                            LastBhp = ThisBhp
                        Next

                        ' If the lift gas rate is below the point of the minimum bottom hole pressure 
                        ' at the node, then the estimated derivatives in the short bit in between where the  
                        ' last solution for the lift gas is, and where the minimum bottom hole pressure is, 
                        ' can be moved back to the minimum in the bottom hole pressure.

                        For Alg = EstimatedMaximumAlqForPipeline - 1 To 0 Step -1
                            ' Walking down from the current step, each slope is capped by the one
                            ' above it. Together with the upward pass, this leaves the slopes
                            ' non-decreasing. For example, [-0.02, -0.05, -0.01, 0.01] with step 2
                            ' becomes [-0.05, -0.05, -0.01, 0.01].
                            If m_dBhp_dLiftGas(Alg) > m_dBhp_dLiftGas(Alg + 1) Then m_dBhp_dLiftGas(Alg) = m_dBhp_dLiftGas(Alg + 1)
                        Next

                        For Alg = EstimatedMaximumAlqForPipeline + 1 To IntNALQ - 1
                            ' Above the current step, each slope is raised to at least the one
                            ' below it.
                            If m_dBhp_dLiftGas(Alg) < m_dBhp_dLiftGas(Alg - 1) Then m_dBhp_dLiftGas(Alg) = m_dBhp_dLiftGas(Alg - 1)
                        Next

                    End If
                End If

                ' The linear approximation already contains the old constant, so adding it back
                ' leaves exact minus linear terms. The approximation then matches the table at the
                ' point. For example, exact 200, terms 150 and old constant 30 give 200 - 180 + 30
                ' = 50.
                m_BhpConstant = ManifoldPressureAndDeriv(5) - Me.ManifoldPressure_LinearApproximation(Oil_lm, Gas_lm, Water_lm, THP_lm, LiftGas_lm) + m_BhpConstant

                ' An unchanged manifold pressure means the same solution again, so the earlier
                ' record is kept.
                If m_bhp_ocf <> Node.ManifoldPressure Then
                    ' Keep the previous solution before recording the new one.

                    m_oil_niocf = m_oil_ocf
                    m_water_niocf = m_water_ocf
                    m_gas_niocf = m_gas_ocf
                    m_bhp_niocf = m_bhp_ocf
                    m_thp_niocf = m_thp_ocf
                    m_liftGas_niocf = m_liftGas_ocf
                End If

                ' The rates are recorded with the multiplier removed; when the rates are all zero,
                ' they are 1.01 times the point values.
                m_oil_ocf = OilRateFromSimplexWithMultiplierRemoved
                m_water_ocf = WaterRateFromSimplexWithMultiplierRemoved
                m_gas_ocf = GasRateFromSimplexWithMultiplierRemoved
                m_bhp_ocf = Node.ManifoldPressure
                m_thp_ocf = Node.OutletPressure
                m_thpBeyondChoke_ocf = Node.OutletPressureBeyondChoke
                m_liftGas_ocf = LiftGasRateFromSimplexWithMultiplierRemoved

            End With

        End Sub

        ''' <summary>
        ''' Valid for indices 0 to NumberOfGasLiftAllocationVariables - 1 once UpdateLinearConstants
        ''' has sized the array.
        ''' </summary>
        Public ReadOnly Property dBhp_dLiftGas(LiftGasStep As Integer) As Double
            Get
                Return m_dBhp_dLiftGas(LiftGasStep)
            End Get
        End Property

        ''' <summary>
        ''' Sums the constant and the coefficient terms, then spends lift gas step by step at each
        ''' step's slope. With GasStep 250 and 600 lift gas, that adds 250·s0 + 250·s1 + 100·s2.
        ''' GasStep is derived as in UpdateLinearConstants, so the pieces line up with the fitted
        ''' slopes, and lift gas beyond the last step adds nothing.
        ''' </summary>
        Friend Overrides ReadOnly Property ManifoldPressure_LinearApproximation(OilRate As Double, GasRate As Double, WaterRate As Double, THP As Double, Optional LiftGasRate As Double = 0) As Double
            Get
                Dim Result As Double = m_BhpConstant + OilRate * m_dBhp_dOil + GasRate * m_dBhp_dGas + WaterRate * m_dBhp_dWater + THP * m_dBhp_dThp
                If LiftGasRate > 0 And Me.Node.ForecastProperties.NumberOfGasLiftAllocationVariables > 0 Then
                    Dim RemainingLiftGas As Double, GasStep As Double
                    Dim StepIndex As Integer
                    With Me.Node.ForecastProperties
                        Dim MaxLiftGasRate As Double = Me.Node.MaxLiftGasRateInCalculations(False) * Me.Node.FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                        If Not Double.IsNaN(MaxLiftGasRate) Then
                            GasStep = MaxLiftGasRate / .NumberOfGasLiftAllocationVariables
                        Else
                            GasStep = DefaultWellMaxLiftGas / .NumberOfGasLiftAllocationVariables
                        End If
                    End With
                    RemainingLiftGas = LiftGasRate
                    StepIndex = 0
                    While RemainingLiftGas > 0 And StepIndex < Me.Node.ForecastProperties.NumberOfGasLiftAllocationVariables
                        If RemainingLiftGas > GasStep Then
                            Result += GasStep * m_dBhp_dLiftGas(StepIndex)
                            RemainingLiftGas -= GasStep
                        Else
                            Result += RemainingLiftGas * m_dBhp_dLiftGas(StepIndex)
                            RemainingLiftGas = 0
                        End If
                        StepIndex += 1
                    End While
                End If
                Return Result
            End Get
        End Property

        ''' <summary>
        ''' Base-node path: refresh ALQ from the last recorded solution, take the gas and water
        ''' fractions from the well, solve for the flow parameter, retry at MaxALQ, and shut in when
        ''' there is still no valid value.
        ''' </summary>
        Private Sub UpdatePointForLinearConstantsForWells()
            Dim MyWell As Well
            MyWell = Me.Node.AsWellSegment
            With MyWell

                If Not (m_oil_ocf = 0 And m_gas_ocf = 0) Then
                    ' If we know we've used lift gas, then it's possible to make a much better estimate of alq_lm.
                    Dim alq_lmMultiplied As Double = Pipeline_Table.TableParametersFromRates(m_oil_ocf, m_gas_ocf, m_water_ocf, m_liftGas_ocf)(3)
                    ALQ_lm = WeightedUpdate(ALQ_lm, alq_lmMultiplied / Node.RateMultiplierInCurrentTimeStep, 0.4)
                End If

                Dim TempArray() As Double
                ' The well's fractions are passed in place of rates. Every supported gas and water
                ' fraction is a ratio unchanged by common scaling, and only indices 1 and 2 are
                ' used.
                TempArray = Pipeline_Table.TableParametersFromRates(MyWell.OFR, MyWell.PGFR, MyWell.WFR, 0)
                GFR_lm = TempArray(1)
                WFR_lm = TempArray(2)

                Dim thp_proposed As Double = .OutletPressureBeyondChoke
                ' Unlike the other paths, an unset outlet pressure leaves THP_lm as it was instead
                ' of choosing a fallback.
                If Not (Double.IsNaN(thp_proposed) Or thp_proposed = 1 Or thp_proposed = 0) Then
                    THP_lm = WeightedUpdate(THP_lm, thp_proposed, 0.4)
                End If

                If Double.IsNaN(FLO_lm) Then
                    FLO_lm = 0.5 * (Pipeline_Table(0) + Pipeline_Table(Pipeline_Table.NFLO - 1))
                End If
                Dim newBhpFromTable As Double = MyWell.FindLocalSolutionForFloVal(FLO_lm)
                If Double.IsNaN(newBhpFromTable) And ALQ_lm < Pipeline_Table.MaxALQ Then
                    ALQ_lm = Pipeline_Table.MaxALQ
                    newBhpFromTable = MyWell.FindLocalSolutionForFloVal(FLO_lm)
                End If
                ' A NaN result, or one below Pipeline_Table(0), shuts the node in and leaves the
                ' point unchanged.
                If Double.IsNaN(newBhpFromTable) Or newBhpFromTable < Pipeline_Table(0) Then
                    ' No solution even with the maximum amount of gas lift: the well is shut in.
                    Me.Node.ShutInForCurrentTimeStep()
                    Exit Sub
                End If
                FLO_lm = newBhpFromTable
                ' Rates at the new point; their indices 0 to 2 are summed and passed to
                ' BhpFromFluidRate to set BHP_lm.
                Dim Rates As Double() = Pipeline_Table.RatesFromTableParameters(FLO_lm, GFR_lm, WFR_lm, ALQ_lm)
                Dim liquidRateFromBhp As Double = Rates(0) + Rates(1) + Rates(2)


                BHP_lm = MyWell.BhpFromFluidRate(liquidRateFromBhp)

            End With

        End Sub

        ''' <summary>
        ''' Other nodes: THP falls back to the network boundary pressure for a head node or a parent
        ''' with no manifold limit, otherwise to the parent's limit. Then the point follows the
        ''' node's rate mix.
        ''' </summary>
        Private Sub UpdatePointForLinearConstantsForNonWellNode()
            Dim Gfr As Double, Wfr As Double, Ofr As Double

            With Me.Node
                Dim thp_proposed As Double = .OutletPressureBeyondChoke
                If Double.IsNaN(thp_proposed) Or thp_proposed = 1 Or thp_proposed = 0 Then
                    If .IsHeadNode OrElse Double.IsNaN(.ParentNode.ForecastProperties.ManifoldPressureLimit) Then
                        thp_proposed = .ParentNetwork.ForecastProperties.BoundaryPressure
                    Else
                        thp_proposed = .ParentNode.ForecastProperties.ManifoldPressureLimit
                    End If
                End If
                Me.THP_lm = WeightedUpdate(Me.THP_lm, thp_proposed, 0.4)
            End With


            Dim CalFluidRate As Double

            With Me.Node
                ' Total of oil, water and gas, in operating-day units without the multiplier.
                CalFluidRate = (.RatesToParentCD.Oil + .RatesToParentCD.Water + .RatesToParentCD.TotalGas) * .FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                ' With no flow, the point only gets seeded on first use, 70% of the way up the
                ' flow range (0 to 1000 gives 700); otherwise it stays put.
                If CalFluidRate <= 0 Then
                    ' wells producing essentially zero flow takes a while to get moving again 
                    ' if stayed shut in
                    If Double.IsNaN(m_FLO_lm) Then
                        FLO_lm = 0.3 * Pipeline_Table(0) + 0.7 * Pipeline_Table(Pipeline_Table.NFLO - 1)
                        GFR_lm = Pipeline_Table.GfrVals(0)
                        WFR_lm = Pipeline_Table.WfrVals(0)
                    End If

                Else
                    ' The fractions are clamped into [0, 1] with oil plus water at most 1, and gas
                    ' takes the remainder. For oil 300, water 100 and gas 600, that is 0.3, 0.1
                    ' and 0.6, which rebuild the same rates.
                    Ofr = .RatesToParentCD.Oil * .FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier / CalFluidRate
                    Wfr = .RatesToParentCD.Water * .FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier / CalFluidRate
                    If Ofr < 0 Then Ofr = 0
                    If Ofr > 1 Then Ofr = 1
                    If Wfr < 0 Then Wfr = 0
                    If Ofr + Wfr > 1 Then Wfr = 1 - Ofr
                    Gfr = 1 - Ofr - Wfr

                    ' Zero lift gas is used here; each parameter then moves through WeightedUpdate
                    ' with a 0.4 factor, and the setters clamp the results to the table.
                    Dim Rates As Double() = Pipeline_Table.TableParametersFromRates(CalFluidRate * Ofr, CalFluidRate * Gfr, CalFluidRate * Wfr, 0)
                    FLO_lm = WeightedUpdate(FLO_lm, Rates(0), 0.4)
                    GFR_lm = WeightedUpdate(GFR_lm, Rates(1), 0.4)
                    WFR_lm = WeightedUpdate(WFR_lm, Rates(2), 0.4)

                End If
            End With
        End Sub

    End Class


End Class
