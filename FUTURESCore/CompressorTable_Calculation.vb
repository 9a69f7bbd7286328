Partial Class Node

    ''' <summary>
    ''' Calculates using a linearised relationship between manifold pressure and GLR in the 
    ''' compressor ABOVE the node.
    ''' </summary>
    Public Class CompressorTable_Calculation
        Inherits PressureTable_Calculation


        ''' <summary>
        ''' Loaded only when the constructor's checks pass; otherwise it stays as constructed.
        ''' </summary>
        Dim m_BhpThpRatioFunction As New xyFunction

        ''' <summary>
        ''' The relationship between the compression ratio across the compressor and 
        ''' the GOR above the compressor.
        ''' The values of compression_ratio/THP are used for the y-axis so that 
        ''' the function is valid at[0,0] and can be linearised between any two 
        ''' gas rates.
        ''' </summary>
        Private ReadOnly Property BhpThpRatioFunction As xyFunction
            Get
                Return m_BhpThpRatioFunction
            End Get
        End Property

        ''' <summary>
        ''' The value at which ManifoldPressureFunction is being linearised in the 
        ''' horizontal direction.
        ''' </summary>
        Friend Gas_lm As Double = Double.NaN

        ''' <summary>
        ''' Outlet pressure at the linearisation point, updated with weight 0.4 on each call.
        ''' </summary>
        Friend THP_lm As Double = Double.NaN

        ''' <summary>
        ''' Record the data from the compressor.
        ''' </summary>
        Public Sub New(ForNode As Node)
            MyBase.New(ForNode)

            With ForNode
                ' The point count comes from the compression ratios, so the gas rate list must
                ' be at least as long.
                Dim NumberOfPairsOfData As Integer = .ForecastProperties.PressureCalcCompressionRatios.Count - 1
                Dim BhpThpRatioArray(NumberOfPairsOfData) As Double, GasArray(NumberOfPairsOfData) As Double, LastGasData As Double = Double.MinValue
                Dim CompressionRatios As List(Of Double) = .ForecastProperties.PressureCalcCompressionRatios
                Dim GasRates As List(Of Double) = .ForecastProperties.PressureCalcGasRates
                Dim i As Integer

                For i = 0 To BhpThpRatioArray.Length - 1
                    GasArray(i) = GasRates.Item(i)

                    ' Gas rates must be strictly increasing. A NaN rate also fails this test,
                    ' because every comparison with NaN is false.
                    If Not (GasArray(i) > LastGasData) Then
                        Dim newLogEntry As New LogEntry
                        With newLogEntry
                            .EntryType = LogEntryTypes.Calculation_Error
                            .AboutEntity = ForNode
                            .TextOfEntry = "In the compressor table, the gas rates need to be increasing. " &
                              "The table has not been set up."
                            .WriteAndClear()
                        End With
                        Exit Sub
                    Else
                        LastGasData = GasArray(i)
                        ' The reciprocal of the compression ratio is stored; a ratio of 4
                        ' gives 0.25. A negative ratio fails the next test and stops the
                        ' setup.
                        BhpThpRatioArray(i) = 1 / CompressionRatios.Item(i)
                        If Not (BhpThpRatioArray(i) > 0) OrElse Double.IsInfinity(BhpThpRatioArray(i)) Then
                            Dim newLogEntry As New LogEntry
                            With newLogEntry
                                .EntryType = LogEntryTypes.Calculation_Error
                                .AboutEntity = ForNode
                                .TextOfEntry = "In the compressor table, the compression ratio needs to be a positive number. " &
                                   "The table has not been set up."
                                .WriteAndClear()
                            End With
                            Exit Sub
                        End If
                    End If
                Next i
                m_BhpThpRatioFunction.LoadData(GasArray, BhpThpRatioArray)
            End With
        End Sub

        ''' <summary>
        ''' The compressor manifold pressure table in use, returns exact values.
        ''' </summary>
        Default Friend Overrides ReadOnly Property ManifoldPressure_Exact(OilRate As Double, GasRate As Double, WaterRate As Double, THP As Double, Optional LiftGasRate As Double = 0) As Double
            Get
                ' For example, a stored ratio of 0.25 at a THP of 40 gives 10.
                Return BhpThpRatioFunction.f(GasRate, False, False, Double.NaN) * THP
            End Get
        End Property

        ''' <summary>
        ''' Move the linear constants to the point at which they're being 
        ''' calculated.
        ''' </summary>
        Friend Overrides Sub UpdateLinearConstants()
            ' Shut-in nodes keep their last constants.
            If Node.ForecastProperties.Status <> NodeStates.ShutInForCurrentTimestep Then
                Dim InverseRatio As Double
                If Not m_HadInitialEstimateOfLinearisationPoint Then
                    Gas_lm = 0.5 * (BhpThpRatioFunction.xLowerbound + BhpThpRatioFunction.xUpperBound)
                    THP_lm = Node.RateLimitingBoundOnThpIncorporatingParentManifoldBound()
                End If

                ' this is ok because there are no gas lift constraints etc.
                With Me.Node
                    Dim thp_proposed As Double = .OutletPressureBeyondChoke
                    ' Same fallback as for nodes that are not wells: the network boundary
                    ' pressure, or the parent's manifold pressure limit when one is set.
                    If Double.IsNaN(thp_proposed) Or thp_proposed = 1 Or thp_proposed = 0 Then
                        If .IsHeadNode OrElse Double.IsNaN(.ParentNode.ForecastProperties.ManifoldPressureLimit) Then
                            thp_proposed = .ParentNetwork.ForecastProperties.BoundaryPressure
                        Else
                            thp_proposed = .ParentNode.ForecastProperties.ManifoldPressureLimit
                        End If
                    End If
                    THP_lm = WeightedUpdate(THP_lm, thp_proposed, 0.4)

                    ' InverseRatio holds the node's total gas rate to the parent, converted to
                    ' operating-day rates without the multiplier.
                    InverseRatio = .RatesToParentCD.TotalGas * .FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier

                    ' A zero, negative or NaN gas rate keeps Gas_lm, unless it has never been
                    ' set.
                    If Not (InverseRatio > 0) Then
                        If Double.IsNaN(Gas_lm) Then
                            Gas_lm = 0.5 * (BhpThpRatioFunction.xLowerbound + BhpThpRatioFunction.xUpperBound)
                        End If
                    Else
                        Gas_lm = WeightedUpdate(Gas_lm, InverseRatio, 0.4)
                    End If

                End With

                m_HadInitialEstimateOfLinearisationPoint = True

                ' No Alq dependency because no alq variables.

                Dim dAdH As Double

                ' Tangent at Gas_lm: pressure is about f*THP + THP_lm*f'*(G - Gas_lm). With f
                ' = 0.25, f' = 0.0001, THP_lm = 40 and Gas_lm = 1000, the constant is -4 and
                ' the gas slope 0.004, so G = 1000 and THP = 40 give 10, matching the exact
                ' value when both f calls agree.
                dAdH = BhpThpRatioFunction.dF(Gas_lm, False, False)
                m_dBhp_dThp = BhpThpRatioFunction.f(Gas_lm, True, False, Double.NaN)
                m_dBhp_dGas = THP_lm * dAdH
                m_BhpConstant = -Gas_lm * THP_lm * dAdH

            End If

        End Sub

    End Class


End Class
