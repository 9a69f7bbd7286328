Partial Class Node

    ''' <summary>
    ''' Performs the linearisation and non-linear calculation for pump tables
    ''' </summary>
    Public Class PumpTable_Calculation
        Inherits PressureTable_Calculation

        ''' <summary>
        ''' At what liquid rate the function for pressure head is being linearised.
        ''' </summary>
        Friend Liquid_lm As Double = Double.NaN

        ''' <summary>
        ''' The exact pressure is THP minus the head, so it moves one for one with THP.
        ''' </summary>
        Dim m_dBhp_dThp As Double = 1

        ''' <summary>
        ''' The pressure head as a function of the liquid rate in the pump being linearised.
        ''' </summary>
        Dim m_PressureHeadFunction As New xyFunction

        ''' <summary>
        ''' Read in the data from the pump being linearised.
        ''' </summary>
        Public Sub New(ForNode As Node)
            MyBase.New(ForNode)

            With ForNode
                ' Same pattern as the compressor: the point count comes from the heads list,
                ' and the liquid rates must be strictly increasing.
                Dim NumberOfPairsOfData As Integer = .ForecastProperties.PressureCalcHeads.Count - 1
                Dim HeadArray(NumberOfPairsOfData) As Double, LiquidArray(NumberOfPairsOfData) As Double
                Dim LastOilData As Double = Double.MinValue
                Dim Heads As List(Of Double) = .ForecastProperties.PressureCalcHeads
                Dim LiquidRates As List(Of Double) = .ForecastProperties.PressureCalcLiquidRates
                Dim i As Integer

                For i = 0 To NumberOfPairsOfData
                    LiquidArray(i) = LiquidRates.Item(i)
                    If Not (LiquidArray(i) > LastOilData) Then
                        Dim newLogEntry As New LogEntry
                        With newLogEntry
                            .EntryType = LogEntryTypes.Calculation_Error
                            .AboutEntity = ForNode
                            .TextOfEntry = "In the pump table, the liquid rates need to be increasing. " &
                               "The table has not been set up."
                            .WriteAndClear()
                        End With
                        Exit Sub
                    Else
                        LastOilData = LiquidArray(i)
                    End If
                    ' Heads are stored only after their liquid rate passes the check.
                    HeadArray(i) = Heads.Item(i)
                Next i

                m_PressureHeadFunction.LoadData(LiquidArray, HeadArray)
            End With
        End Sub

        ''' <summary>
        ''' The manifold pressure exact function - the THP minus the pressure head drop.
        ''' </summary>
        Default Friend Overrides ReadOnly Property ManifoldPressure_Exact(OilRate As Double, GasRate As Double, WaterRate As Double, THP As Double, Optional LiftGasRate As Double = 0) As Double
            Get
                ' Only oil plus water enter; gas and lift gas have no effect. For example, a
                ' THP of 50 with a head of 20 gives 30.
                Return THP - PressureHeadFunction.f(OilRate + WaterRate, False, False, Double.NaN)
            End Get
        End Property

        Private ReadOnly Property PressureHeadFunction As xyFunction
            Get
                Return m_PressureHeadFunction
            End Get
        End Property


        ''' <summary>
        ''' Move the point at which the pump head function is linearised.
        ''' </summary>
        Friend Overrides Sub UpdateLinearConstants()
            If Node.ForecastProperties.Status <> NodeStates.ShutInForCurrentTimestep Then

                If Not m_HadInitialEstimateOfLinearisationPoint Then
                    Liquid_lm = 0.5 * (Me.PressureHeadFunction.xLowerbound + Me.PressureHeadFunction.xUpperBound)
                End If

                Dim OilFlowRateToMove As Double, dH_dFl As Double, dH_dThp As Double

                With Me.Node
                    ' Despite its name, this holds the liquid rate, oil plus water.
                    OilFlowRateToMove = (.RatesToParentCD.Oil + .RatesToParentCD.Water) * .FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier
                    If Not (OilFlowRateToMove > 0) Then
                        If Double.IsNaN(Liquid_lm) Then
                            Liquid_lm = 0.5 * (Me.PressureHeadFunction.xLowerbound + Me.PressureHeadFunction.xUpperBound)
                        End If
                        ' else stay put
                    Else
                        Liquid_lm = WeightedUpdate(Liquid_lm, OilFlowRateToMove, 0.4)
                    End If
                End With

                m_HadInitialEstimateOfLinearisationPoint = True

                ' Tangent at Liquid_lm: pressure is about THP - H - H'*(L - Liquid_lm).
                ' dH_dThp holds the head value H itself.
                dH_dFl = PressureHeadFunction.dF(Liquid_lm, False, False)

                dH_dThp = PressureHeadFunction.f(Liquid_lm, False, False, Double.NaN)

                m_dBhp_dOil = -dH_dFl
                ' Must follow the line above, since it reads the oil derivative just set.
                m_dBhp_dWater = dBhp_dOil

                ' For example, H = 20, H' = 0.01 and Liquid_lm = 1000 give a constant of -10,
                ' so L = 1000 at a THP of 50 gives 30, matching the exact value.
                m_BhpConstant = -dH_dThp + Liquid_lm * dH_dFl

            End If

        End Sub

    End Class

End Class
