#Region "Classes for measuring predicted ranges"
''' <summary>
''' One candidate fit. Depending on the distribution it is added to, Value holds either the fit's
''' x-intercept or its fitted y at the last x.
''' </summary>
Class RegressionFit
    Inherits ObjectInDistribution

    Private _m As Double
    Public Property m() As Double
        Get
            Return _m
        End Get
        Set(ByVal Value As Double)
            _m = Value
        End Set
    End Property
    Private _c As Double
    Public Property c() As Double
        Get
            Return _c
        End Get
        Set(ByVal Value As Double)
            _c = Value
        End Set
    End Property
    Private _xStart As Double
    Public Property xStart() As Double
        Get
            Return _xStart
        End Get
        Set(ByVal Value As Double)
            _xStart = Value
        End Set
    End Property

End Class
#End Region

Module LinearRegressionFunctions

    ' ********** Various subroutines to get linear regression fits to y=mx+c
    ' ********** and predicted Ranges

    ' ********** It is intended that these should be 'internal' functions within
    ' ********** FutureS.Core

    Friend Delegate Function WeightSquaredForLinearFit(ByVal xVal As Double, ByVal yVal As Double) As Double
    ''' <summary>
    ''' The validity test receives the x of the point at which this fit starts.
    ''' </summary>
    Friend Delegate Function TestOnLinearFitValidity(ByVal mVal As Double, ByVal cVal As Double, ByVal XiLowerBoundForThisFit As Double) As Boolean

    Private Class PriorFit
        Friend m As Double
        Friend c As Double
        Friend Function WeightSquared_LeastAbsoluteValue_ConstantError(ByVal xi As Double, ByVal yi As Double) As Double
            Dim wi2 As Double
            ' With no residual, 1/DeltaY would be infinite, so a large finite weight scaled by y
            ' is used instead.
            Dim DeltaY As Double = Math.Abs(m * xi + c - yi)
            If DeltaY = 0 Then
                wi2 = 1000000 * yi
            Else
                ' A squared weight of 1/|r| makes sum(w^2 * r^2) equal sum(|r|). This is how
                ' repeated weighted fits approach the least absolute value.
                wi2 = 1 / DeltaY
            End If
            Return wi2
        End Function
        Friend Function WeightSquared_LeastAbsoluteValue_ProportionalError(ByVal xi As Double, ByVal yi As Double) As Double

            Dim CorrectedY As Double = m * xi + c
            ' The squared weight is 1/|yfit^2 * (yfit - y)|, capped at 1000000 so that near-exact
            ' points do not swamp the sums.
            Dim Wi2 As Double = Math.Abs(1 / (CorrectedY * CorrectedY * (CorrectedY - yi)))
            If Wi2 > 1000000 Then
                Wi2 = 1000000
            End If
            ' A NaN weight, for example from a NaN prior fit, becomes 0, which drops the point
            ' from the sums.
            If Wi2 < 0 Or Double.IsNaN(Wi2) Then
                Wi2 = 0
            End If

            Return Wi2
        End Function
    End Class

    ''' <summary>
    ''' Points with y at or below this value are skipped by every fit here. This also keeps 1/y
    ''' finite.
    ''' </summary>
    Const Y_MININUM As Double = 0.000001

    Friend Function GetLinearFitRangeAndParameters(ByVal xVals() As Double, ByVal yVals() As Double,
    ByVal dateVals() As Date, ByVal iEnd As Integer, ByVal TestForValidity As TestOnLinearFitValidity,
    ByVal xFixed As Double, ByVal yFixed As Double, ByVal xCumProb As Double, ByVal yCumProb As Double) As Double()
        ' ************************************************************
        ' ******************** xFixed and yFixed are incorporated
        ' ********************  to handle vanishing points on the Leeb plot

        ' ********** Given a set of values as xVals and yVals arrays, calculates the gradient m
        ' ********** and the intercept c from xVals=0, yVals=0 for the fit yVals = mXvals + c (NOTE c, not
        ' ********** the intercept on the yVals axis)

        ' ********** Will use data from iEnd downwards, taking a fit once the sample size reaches
        ' ********** a predefined minimum or the point lies in the first 90% of the x range

        ' ********** Returns the gradient, the constant and the start point of the best fit

        ' ********** The start point is chosen to be the one which appears to give the best fit
        ' ********** this is done from the weighted least squares difference between fitted
        ' ********** and original function for each start point

        ' ********** The weighting of each start point in creating the probability distribution discussed above
        ' ********** is in inverse proportion to the standard deviation for that fit ie each individual fit
        ' ********** has a weight and an error

        ' ******* As a belt and braces alternative, I also do we look for the gradient from the cumulative
        ' *******  probability function above (same start point)

        Dim m As Double
        Dim c As Double

        Dim PriorBestRi As Double = Double.MaxValue
        Dim BestStartPoint As Double = Double.NaN

        Dim iLength As Integer = xVals.GetUpperBound(0)
        ' An iEnd of 0 means the last index, so index 0 itself cannot be requested as the end.
        If iEnd = 0 Then iEnd = iLength

        Dim RiDist As Distribution(Of RegressionFit) = Nothing
        Dim RiDistCorrespondinToCumulativeProbability As Distribution(Of RegressionFit) = Nothing

        ' A NaN xCumProb picks the single fit with the lowest Ri2. Otherwise every valid fit goes
        ' into a weighted distribution.
        If Not Double.IsNaN(xCumProb) Then
            RiDist = New Distribution(Of RegressionFit)(iEnd)
            ' The second distribution is built only when there is no fixed y and yCumProb is
            ' given.
            If Double.IsNaN(yFixed) And Not Double.IsNaN(yCumProb) Then
                RiDistCorrespondinToCumulativeProbability = New Distribution(Of RegressionFit)(iEnd)

            End If
        End If

        ' The minimum sample is a fifth of iEnd, but never fewer than 10. For example, iEnd = 100
        ' gives 20 and iEnd = 30 gives 10.
        Dim MinimumNForLinearFit As Integer = iEnd \ 5
        If MinimumNForLinearFit < 10 Then MinimumNForLinearFit = 10

        Dim ReducedDataSize As Integer
        ' Points with x below this value may be fitted before the minimum sample size is reached.
        ' For example, with xVals(0) = 0 and xVals(iEnd) = 100 the threshold is 90.
        Dim PointFractionForValidity As Double = xVals(iEnd) - 0.1 * (xVals(iEnd) - xVals(0))

        Dim LastValidDate As Date
        Dim Opp_y As Double '1/yVal
        Dim Opp_y2 As Double
        Dim SumOf1_y2 As Double
        Dim SumOfx_y2 As Double
        Dim SumOfx2_y2 As Double
        Dim SumOf1_y As Double
        Dim SumOfx_y As Double

        Dim Ri2 As Double
        Dim CumulativeWeighitngOfPoints As Double = 1
        Dim DaysSinceLastValidDate As Double
        Dim PointWeight As Double
        Dim iCount As Integer = 0
        Dim tempBestGradient As Double
        Dim tempBestConstant As Double
        ' Scanning runs backwards from iEnd, so each candidate fit covers j..iEnd. The sums only
        ' accumulate, and each step adds one older point.
        For j As Integer = iEnd To 0 Step -1
            If yVals(j) > Y_MININUM Then
                If ReducedDataSize > 0 Then
                    DaysSinceLastValidDate = (LastValidDate - dateVals(j)).TotalDays
                    If DaysSinceLastValidDate > 40 Then
                        ' A gap of 1095 days or more ends the scan, so no data older than the gap
                        ' can enter any fit.
                        If DaysSinceLastValidDate >= 1095 Then ' 3 years
                            Exit For
                        End If

                        ' Each gap over 40 days raises the multiplier for this fit and for every
                        ' longer fit scanned after it. For example, a 181 day gap adds (181 -
                        ' 31)/150 = 1, taking the weighting from 1 to 2.
                        CumulativeWeighitngOfPoints += (DaysSinceLastValidDate - 31) / 150 '(31 = (10+52/3) is mean of 21 and 42 which has End Offset of 3, 150 = 3*69-52

                    End If
                End If
                LastValidDate = dateVals(j)

                ReducedDataSize += 1

                ' Weighting by 1/y treats errors as proportional to y, so each point contributes
                ' its relative residual.
                Opp_y = 1 / yVals(j)
                Opp_y2 = Opp_y * Opp_y

                SumOf1_y2 += Opp_y2
                SumOfx_y2 += xVals(j) * Opp_y2
                SumOf1_y += Opp_y
                SumOfx2_y2 += xVals(j) * xVals(j) * Opp_y2
                SumOfx_y += xVals(j) * Opp_y

                If ReducedDataSize >= MinimumNForLinearFit Or (xVals(j) < PointFractionForValidity) Then
                    Dim FitParameters() As Double = GetGradientAndInterceptFromSums_ErrorMeasuredY(SumOf1_y2, SumOfx_y2, SumOf1_y, SumOfx2_y2, SumOfx_y)
                    m = FitParameters(0)
                    c = FitParameters(1)

                    If TestForValidity Is Nothing OrElse TestForValidity(m, c, xVals(j)) Then
                        iCount += 1
                        ' Ri2 is the mean of ((m*x + c)/y - 1)^2 over the points in this fit,
                        ' expanded in terms of the running sums so that each start point costs no
                        ' extra pass. It is then multiplied by the date-gap weighting.
                        Ri2 = CumulativeWeighitngOfPoints * (c * c * SumOf1_y2 + 2 * c * m * SumOfx_y2 -
                        2 * c * SumOf1_y + m * m * SumOfx2_y2 - 2 * m * SumOfx_y + ReducedDataSize) / ReducedDataSize

                        ' The expanded form can come out slightly below zero through rounding, so
                        ' it is clamped.
                        If Ri2 < 0 Then Ri2 = 0

                        If Double.IsNaN(xCumProb) Then
                            ' Using <= means a tie goes to the later, longer fit that reaches
                            ' further back.
                            If Ri2 <= PriorBestRi Then
                                PriorBestRi = Ri2
                                BestStartPoint = xVals(j)
                                tempBestGradient = m
                                tempBestConstant = c
                            End If
                        Else
                            Dim NewDistVal As New RegressionFit
                            ' Adding 0.001 keeps the weight finite when Ri2 is 0, so no single fit
                            ' can weigh more than 1000.
                            PointWeight = 1 / (Ri2 + 0.001)
                            NewDistVal.Weight = PointWeight
                            ' Value is the x at which the fitted line reaches y = 0. This
                            ' distribution is ordered on that value, and m = 0 makes it infinite.
                            NewDistVal.Value = -c / m

                            NewDistVal.c = c
                            NewDistVal.m = m
                            NewDistVal.xStart = xVals(j)
                            RiDist.Add(NewDistVal)
                            If Not RiDistCorrespondinToCumulativeProbability Is Nothing Then
                                Dim AdditionalDistVal As New RegressionFit
                                AdditionalDistVal.Weight = PointWeight
                                ' The second distribution orders fits on their fitted y at the
                                ' last x.
                                AdditionalDistVal.Value = m * xVals(iEnd) + c

                                AdditionalDistVal.c = c
                                AdditionalDistVal.m = m
                                AdditionalDistVal.xStart = xVals(j)
                                RiDistCorrespondinToCumulativeProbability.Add(AdditionalDistVal)
                            End If
                        End If
                    End If

                End If
            End If
        Next

        Dim FixedY As Double
        ' When no fit passed, fall back to a line from the first data point to a fixed point.
        ' BestStartPoint stays NaN in this case.
        If iCount = 0 Then
            Dim startY As Double = yVals(0)
            Dim startX As Double = xVals(0)
            Dim FixedX As Double
            If Double.IsNaN(xFixed) Then
                FixedX = xVals(iEnd)
                For i As Integer = iEnd To 0 Step -1
                    If yVals(i) > 0 Then
                        FixedY = yVals(i)
                        Exit For
                    End If
                Next
            Else
                FixedX = xFixed
                FixedY = yFixed
            End If

            ' This forces the start above the fixed y, so the fallback slopes downward whenever
            ' FixedX exceeds startX. For example, FixedY = 5 and startY = 3 gives startY = 10.
            If startY <= FixedY Then
                startY = 2 * FixedY
            End If
            tempBestGradient = (FixedY - startY) / (FixedX - startX)
            tempBestConstant = FixedY - FixedX * tempBestGradient

        ElseIf Double.IsNaN(xCumProb) Then
            If Not Double.IsNaN(yFixed) Then
                ' may not be best choice - but it's the one we have ***********
                Dim tempRt As Double = -tempBestConstant / tempBestGradient
                ' This keeps the best fit's x-intercept and pivots the line so that it passes
                ' through (xFixed, yFixed).
                tempBestGradient = -yFixed / (tempRt - xFixed)
                tempBestConstant = yFixed - tempBestGradient * xFixed

            End If
        Else
            ' The ordering must be refreshed after the adds and before any cumulative lookup.
            RiDist.UpdateOrdering()
            Dim RegressionFitClosestToCumulativeProbability As RegressionFit = RiDist.GetObjectAtCumulativeProbability(xCumProb)

            BestStartPoint = RegressionFitClosestToCumulativeProbability.xStart
            ' If there is no fixed y and no second distribution, the chosen fit's m and c are used
            ' unchanged.
            If Double.IsNaN(yFixed) And RiDistCorrespondinToCumulativeProbability Is Nothing Then
                tempBestGradient = RegressionFitClosestToCumulativeProbability.m
                tempBestConstant = RegressionFitClosestToCumulativeProbability.c
            Else
                Dim ValueAtRangeEnd As Double = RegressionFitClosestToCumulativeProbability.Value
                Dim RefXVal As Double
                Dim RefYVal As Double
                If Not Double.IsNaN(yFixed) Then
                    RefXVal = xFixed
                    RefYVal = yFixed
                Else
                    RefXVal = xVals(iEnd)
                    RiDistCorrespondinToCumulativeProbability.UpdateOrdering()
                    RefYVal = RiDistCorrespondinToCumulativeProbability.GetObjectAtCumulativeProbability(yCumProb).Value
                End If
                ' This gives the line through (ValueAtRangeEnd, 0) and the reference point. For
                ' example, an x-intercept of 200 with reference (100, 50) gives m = -0.5 and c =
                ' 100.
                tempBestGradient = (0 - RefYVal) / (ValueAtRangeEnd - RefXVal)
                tempBestConstant = RefYVal - tempBestGradient * RefXVal
            End If

        End If
        ' The order is gradient, constant, then the x of the chosen start point.
        Return {tempBestGradient, tempBestConstant, BestStartPoint}

    End Function


    Friend Function GetGradientAndIntercept_ErrorMeasuredY(ByVal xVals() As Double, ByVal yVals() As Double,
        ByVal iStart As Integer, ByVal iEnd As Integer,
    Optional ByVal xFixed As Double = Double.NaN, Optional ByVal yFixed As Double = Double.NaN) As Double()
        ' defining the vanishing point on the Leeb plots

        ' ********** Given a set of values as xVals and yVals arrays, calculates the gradient m
        ' ********** and the intercept c from xVals=0, yVals=0 for the fit yVals = mXvals + c (NOTE c, not
        ' ********** the intercept on the yVals axis)

        Dim iLength As Integer = xVals.GetUpperBound(0)
        If iEnd = 0 Then iEnd = iLength

        Dim Opp_y As Double
        Dim Opp_y2 As Double
        Dim SumOf1_y2 As Double = 0
        Dim SumOfx_y2 As Double = 0
        Dim SumOfx2_y2 As Double = 0
        Dim SumOf1_y As Double = 0
        Dim SumOfx_y As Double = 0

        For j As Integer = iStart To iEnd
            If yVals(j) > Y_MININUM Then
                Opp_y2 = 1 / (yVals(j) * yVals(j))
                Opp_y = 1 / yVals(j)
                SumOf1_y2 += Opp_y2
                SumOfx_y2 += xVals(j) * Opp_y2
                SumOf1_y += Opp_y
                SumOfx2_y2 += xVals(j) * xVals(j) * Opp_y2
                SumOfx_y += xVals(j) * Opp_y

            End If
        Next

        Return GetGradientAndInterceptFromSums_ErrorMeasuredY(
        SumOf1_y2, SumOfx_y2, SumOf1_y, SumOfx2_y2, SumOfx_y, xFixed, yFixed)

    End Function
    Friend Function GetGradientAndInterceptFromSums_ErrorMeasuredY(
            ByVal SumOf1_y2 As Double, ByVal SumOfx_y2 As Double, ByVal SumOf1_y As Double,
             ByVal SumOfx2_y2 As Double, ByVal SumOfx_y As Double,
        Optional ByVal xFixed As Double = Double.NaN, Optional ByVal yFixed As Double = Double.NaN) As Double()

        Dim m As Double
        Dim c As Double
        If Double.IsNaN(xFixed) Or Double.IsNaN(yFixed) Then
            ' These are the normal equations for least squares with weight 1/y^2. The denominator
            ' is zero when all x are equal.
            m = (SumOf1_y2 * SumOfx_y - SumOfx_y2 * SumOf1_y) / (SumOf1_y2 * SumOfx2_y2 - SumOfx_y2 * SumOfx_y2)
            c = (SumOf1_y - SumOfx_y2 * m) / SumOf1_y2
        Else
            ' This minimises sum(((m*(x - xFixed) + yFixed - y)/y)^2), so the line always passes
            ' through (xFixed, yFixed).
            Dim Denominator As Double = SumOfx2_y2 - 2 * xFixed * SumOfx_y2 + xFixed * xFixed * SumOf1_y2
            m = (SumOfx_y - xFixed * SumOf1_y + xFixed * yFixed * SumOf1_y2 - yFixed * SumOfx_y2) / Denominator
            c = yFixed - m * xFixed

        End If
        Return {m, c}
    End Function

    Friend Function GetGradientAndIntercept_ErrorConstant(ByVal xVals() As Double, ByVal yVals() As Double,
    ByVal iStart As Integer, ByVal iEnd As Integer, ByVal xFixed As Double, ByVal yFixed As Double) As Double()
        ' The function of this function is to return m and c such that y=mx+c
        ' when contant errors are assumed.  A set of data is available, xVals, yVals for indices
        ' 0 ..to iEnd.  We assume a random distribution of errors around an unknown straight line.
        ' Least squares metholology is used to determine the most likely straight line.  The
        ' use of the least squares evaluation does give the minimimum sum of squared errors.
        'Minimum chi squared is defined to be the minimum in sum((yi-d-exi)/(w=ei**2)
        'd = intercept
        'e = best value of gradient
        'to calculate d, we differentiate wrt to d and set to zero for the min chi squared
        ' we get
        'd= 1/C*sumi(dyi-exi)
        'C= sum of 1*di=sum of 1
        'repeating wrt e gives
        'esum(xi2)=sum((yi-d)xi)
        '          =sum(yixi)-dsum(xi)=sumxiyi-Csumxi
        '   e =  (sum(xi*yi)-C*xi.yi.)/(sumxi2 - C*xi.xi.) 

        Dim iLength As Integer = xVals.GetUpperBound(0)
        If iEnd = 0 Then iEnd = iLength

        ' This counts only points with y above Y_MININUM.
        Dim SumOf1 As Integer = 0
        Dim Sumx As Double = 0
        Dim Sumy As Double = 0
        Dim Sumx2 As Double = 0
        Dim Sumxy As Double = 0

        For j As Integer = iStart To iEnd
            If yVals(j) > Y_MININUM Then
                SumOf1 += 1
                Sumx += xVals(j)
                Sumy += yVals(j)
                Sumx2 += xVals(j) * xVals(j)
                Sumxy += xVals(j) * yVals(j)
            End If
        Next

        Return GetGradientAndInterceptFromSums_ErrorConstant(SumOf1, Sumx, Sumy, Sumx2, Sumxy, xFixed, yFixed)

    End Function

    Private Function GetGradientAndInterceptFromSums_ErrorConstant(ByVal CountOfPoints As Double, ByVal SumOfx As Double, ByVal SumOfy As Double,
        ByVal SumOfx2 As Double, ByVal SumOfx_y As Double, Optional ByVal xFixed As Double = Double.NaN, Optional ByVal yFixed As Double = Double.NaN) As Double()

        ' ********* A set of data is available, xVals, yVals for indices
        ' ********* 0 ..to iEnd.  We assume a random distribution of errors around an unknown straight line.
        ' ********* Least squares metholology is used to determine the most likely straight line.  The
        ' ********* use of the least squares evaluation does give the minimimum sum of squared errors.
        'Minimum chi squared is defined to be the minimum in sum((yi-d-exi)/(w=ei**2)
        'd = intercept
        'e = best value of gradient
        'to calculate d, we differentiate wrt to d and set to zero for the min chi squared
        ' we get
        'd= 1/C*sumi(dyi-exi)
        'C= sum of 1*di=sum of 1
        'repeating wrt e gives
        'esum(xi2)=sum((yi-d)xi)
        '          =sum(yixi)-dsum(xi)=sumxiyi-Csumxi
        '   e =  (sum(xi*yi)-C*xi.yi.)/(sumxi2 - C*xi.xi.) 

        Dim m As Double
        Dim c As Double

        If Double.IsNaN(xFixed) Or Double.IsNaN(yFixed) Then
            ' A single point gives a horizontal line through it. With no points, 0/0 yields NaN.
            If CountOfPoints <> 1 Then
                m = ((CountOfPoints * SumOfx_y - SumOfx * SumOfy) / (CountOfPoints * SumOfx2 - SumOfx * SumOfx))
                c = ((SumOfy - m * SumOfx) / CountOfPoints)
            Else
                m = 0
                c = SumOfy
            End If
        Else
            ' With one or no points, the line is horizontal through the fixed point.
            If CountOfPoints > 1 Then
                m = (SumOfx_y - yFixed * SumOfx - xFixed * SumOfy + CountOfPoints * xFixed * yFixed) /
                (SumOfx2 - 2 * xFixed * SumOfx + CountOfPoints * xFixed * xFixed)
                c = yFixed - m * xFixed
            Else
                c = yFixed
                m = 0
            End If

        End If

        Return {m, c}
    End Function


    Friend Function GetGradientAndIntercept_LeastAbsoluteValue(ByVal xVals() As Double, ByVal yVals() As Double, ByVal iStart As Integer, ByVal iEnd As Integer,
        ByVal Prior_m As Double, ByVal Prior_c As Double, ByVal ErrorIsProportional As Boolean, Optional ByVal xFixed As Double = Double.NaN, Optional ByVal yFixed As Double = Double.NaN) As Double()


        ' ************** This is designed to minimise the least absolute value of  yi - ei
        ' ************** instead of minimising Sum(yi-ei)**2 as in least squares analysis with normally distributed errors
        ' ************** It does this by iterating a weighted fit, the weights coming from the prior fit
        ' ************* Note for bi-modal distributions this algorithms will not necessarily give the most likely best fit


        ' ********* A set of data is available, xVals, yVals for indices
        ' ********* 0 ..to iEnd.  We assume a random distribution of errors around an unknown straight line.
        'd = intercept
        'e = best value of gradient

        ' ************* The above equation is solved to give m, c


        Dim PriorFit As New PriorFit
        ' The first set of weights comes from the caller's prior line. Each later pass uses the
        ' previous result.
        PriorFit.m = Prior_m
        PriorFit.c = Prior_c

        Dim WeightSquared As WeightSquaredForLinearFit

        If ErrorIsProportional Then
            WeightSquared = AddressOf PriorFit.WeightSquared_LeastAbsoluteValue_ProportionalError
        Else
            WeightSquared = AddressOf PriorFit.WeightSquared_LeastAbsoluteValue_ConstantError
        End If

        Dim NofIterations As Integer
        Dim OK As Boolean

        Dim Results() As Double
        ' At most three weighted fits are made. The loop stops early once both m and c are within
        ' a fractional tolerance of 0.001 of the previous pass. The last result is returned either
        ' way.
        Do

            NofIterations += 1
            Results = GetGradientAndIntercept_WeightFromFunction(xVals, yVals, iStart, iEnd, WeightSquared, xFixed, yFixed)
            If Utilities.IsWithinFractionalTolerance(Results(0), PriorFit.m, 0.001) And
            Utilities.IsWithinFractionalTolerance(Results(1), PriorFit.c, 0.001) Then OK = True
            PriorFit.m = Results(0)
            PriorFit.c = Results(1)

        Loop Until NofIterations > 2 Or OK

        Return Results

    End Function


    Private Function GetGradientAndIntercept_WeightFromFunction(ByVal xVals() As Double, ByVal yVals() As Double, ByVal iStart As Integer, ByVal iEnd As Integer,
    ByVal WeightSquaredFunction As WeightSquaredForLinearFit, Optional ByVal xFixed As Double = Double.NaN, Optional ByVal yFixed As Double = Double.NaN) As Double()

        ' ************** This s definitely a general function enabling a variety of 'Least Squares' methods to be used

        ' ************* The weight function is a delegate weighting
        ' ************* the penalty for not getting the correct value

        ' ********* A set of data is available, xVals, yVals for indices
        ' ********* iStart ..to iEnd.  We assume a random distribution of errors around an unknown straight line.
        'd = intercept
        'e = best value of gradient

        ' ************* The above equation is solved to give m, c

        Dim iLength As Integer = xVals.GetUpperBound(0)
        If iEnd = 0 Then iEnd = iLength

        Dim Sumxw2 As Double = 0
        Dim Sumyw2 As Double = 0
        Dim Sumx2w2 As Double = 0
        Dim Sumxyw2 As Double = 0
        Dim Sumw2 As Double = 0

        Dim w2 As Double
        Dim x As Double
        Dim y As Double
        For j As Integer = iStart To iEnd
            If yVals(j) > Y_MININUM Then
                x = xVals(j)
                y = yVals(j)
                w2 = WeightSquaredFunction(x, y)
                Sumxw2 += x * w2
                Sumyw2 += y * w2
                Sumx2w2 += x * x * w2
                Sumxyw2 += x * y * w2
                Sumw2 += w2

            End If
        Next

        Return GetGradientAndInterceptFromSums_WeightFromFunction(Sumxw2, Sumyw2, Sumx2w2, Sumxyw2, Sumw2, xFixed, yFixed)

    End Function
    Private Function GetGradientAndInterceptFromSums_WeightFromFunction(ByVal SumOfxw2 As Double, ByVal SumOfyw2 As Double, ByVal SumOfx2w2 As Double, ByVal SumOfxyw2 As Double, ByVal SumOfw2 As Double,
    Optional ByVal xFixed As Double = Double.NaN, Optional ByVal yFixed As Double = Double.NaN) As Double()


        Dim m As Double
        Dim c As Double


        If Double.IsNaN(xFixed) Or Double.IsNaN(yFixed) Then
            ' These are the general weighted normal equations. If every weight is 0, the division
            ' yields NaN.
            m = (SumOfxyw2 - SumOfxw2 * SumOfyw2 / SumOfw2) /
                (SumOfx2w2 - SumOfxw2 * SumOfxw2 / SumOfw2)
            c = (SumOfyw2 - m * SumOfxw2) / SumOfw2
        Else
            ' The steps to calculate this are laborious and in Mentor - probably easier to verify in Mentor
            Dim Denominator As Double = SumOfx2w2 - 2 * xFixed * SumOfxw2 + xFixed * xFixed * SumOfw2
            ' Same as the free fit but constrained through (xFixed, yFixed), minimising sum(w^2 *
            ' (m*(x - xFixed) + yFixed - y)^2).
            m = (SumOfxyw2 - xFixed * SumOfyw2 - yFixed * SumOfxw2 + xFixed * yFixed * SumOfw2) / Denominator
            c = yFixed - m * xFixed

        End If
        Return {m, c}
    End Function
    Friend Function CoefficientOfDetermination(ByVal FittedFunction As Utilities.XtoYfunction, ByVal xVals() As Double, ByVal yVals() As Double, ByVal iStart As Integer, ByVal iEnd As Integer) As Double
        'Coefficient of determination the R^2 value
        Dim Sumy As Double = 0
        Dim Sumy2 As Double = 0
        Dim CountOfDataPoints As Integer
        Dim Sumdy2 As Double = 0
        For j As Integer = iStart To iEnd
            If yVals(j) > Y_MININUM Then
                CountOfDataPoints += 1
                Dim c As Double = FittedFunction(xVals(j))
                Dim DetValue As Double = yVals(j)
                Sumy += DetValue
                Sumy2 += DetValue * DetValue
                Sumdy2 += (DetValue - c) * (DetValue - c)
            End If
        Next

        ' This is the total sum of squares about the mean. It is zero when all counted y are
        ' equal, and then the ratio is not finite.
        Dim Sy2 As Double = Sumy2 - Sumy * Sumy / CountOfDataPoints

        ' This is R^2 = 1 - SSres/SStot. For example, SSres = 2 and SStot = 10 gives 0.8.
        Return 1 - Sumdy2 / Sy2

    End Function

End Module
