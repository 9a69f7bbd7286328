Imports MathNet.Numerics.Interpolation

''' <summary>
''' Holds one uncertain quantity as a Normal, LogNormal, trapezium or sampled-CDF distribution. Mean
''' and SD always describe x itself, even when the LogNormal parameters describe ln(x). New
''' instances default to LogNormal.
''' </summary>
Public Class RandomVariable
    Public Mean As Double
    Public SD As Double
    Private m_LogNormalMu As Double
    Private m_LogNormalSigma As Double
    Private Trapezia As List(Of PdfTrapezium)
    Friend DistributionType As DistributionTypes = DistributionTypes.LogNormal

    Friend Enum DistributionTypes
        Normal = 0
        LogNormal = 1
        Trapezium = 2
        CdfArray = 3
    End Enum

    Friend Sub DefineFromTwoPointsInCDF( _
        ByVal x1 As Double, ByVal cdf1 As Double, _
        ByVal x2 As Double, ByVal cdf2 As Double)

        ' A log is taken below, so any non-positive point forces the Normal form.
        If (x1 <= 0 Or x2 <= 0) And DistributionType = DistributionTypes.LogNormal Then
            ' then we cannot use the lognormal distribution 
            DistributionType = DistributionTypes.Normal
        End If

        ' we want to define a normalized cumulative distribution function
        ' F(x) = th( (x-mu)/sigma ) 
        ' where th(..) is the cumulative normal distribution

        ' In general we write X = lognormal(Xi), 
        ' where Xi = ln(x) 
        ' is normally distributed, and F(x) = th((Xi-mu)/sigma) 
        ' where mu = ln(c) sigma>0 and c>0 are both constants  
        ' and have to be determined. This occurs when 
        ' DistributionType = LogNormal and 0<x<infinity
        ' but in general we will write c=Exp(mu) and lnc=mu  
        
        ' Or 
        ' Xi = x 
        ' is normally distributed, and F(x) = th((x-mu)/sigma) 
        ' where mu and sigma are both constants.  
        ' This occurs when DistributionType = Normal and x is unbounded

        Dim thinv1, thinv2, xi1, xi2, sigma, mu As Double

        ' Equal probabilities give equal normal quantiles, and sigma below would divide by zero.
        If cdf1 = cdf2 Then
            Throw New ApplicationException("The two probabilities cannot be equal")
        End If

        Select Case DistributionType
            Case Is = DistributionTypes.Normal
                xi1 = x1
                xi2 = x2
            Case Is = DistributionTypes.LogNormal
                xi1 = Math.Log(x1)
                xi2 = Math.Log(x2)
            Case Else
                Throw New NotImplementedException("Unexpected distribution type - " & DistributionType.ToString)
        End Select

        'we do not need to find c as the distribution is expressed in 
        'terms of xi=Ln(x)
        thinv1 = MathNet.Numerics.Distributions.Normal.InvCDF(0, 1, cdf1)
        thinv2 = MathNet.Numerics.Distributions.Normal.InvCDF(0, 1, cdf2)

        ' Worked Normal example: x=90 at 0.1 and x=110 at 0.9 give quantiles -1.2816 and +1.2816,
        ' so sigma = 20/2.563 = 7.80 and mu = 90 + 1.2816*7.80 = 100.
        sigma = (xi2 - xi1) / (thinv2 - thinv1)
        ' The normal and lognormal calls that use these parameters need a positive sigma.
        If sigma < 0 Then
            sigma = -sigma
        End If

        mu = xi1 - thinv1 * sigma

        Select Case DistributionType
            Case Is = DistributionTypes.Normal
                Me.SD = sigma
                Me.Mean = mu
            Case Is = DistributionTypes.LogNormal
                Me.m_LogNormalMu = mu
                Me.m_LogNormalSigma = sigma
                Dim Variance As Double = sigma * sigma
                ' These are the lognormal mean and SD of x, found from mu and sigma of ln(x). They
                ' are not the parameters themselves, which are kept separately for CDF and InvCDF.
                Me.Mean = Math.Exp(mu + 0.5 * Variance)
                Me.SD = Math.Sqrt((Math.Exp(Variance) - 1) _
                                  * Math.Exp(2 * mu + Variance))
            Case Else
                Throw New NotImplementedException("Unexpected distribution type - " & DistributionType.ToString)
        End Select

    End Sub

    ''' <summary>
    ''' Only Normal and Trapezium can be moved along x. Shifting a trapezium moves its bounds but
    ''' keeps its probabilities and slope.
    ''' </summary>
    Friend Sub Apply_x_Shift(ByVal [Shift] As Double)
        Select Case DistributionType
            Case Is = DistributionTypes.Normal
                Me.Mean += [Shift]
            Case Is = DistributionTypes.Trapezium
                Me.Mean += [Shift]
                For Each Pdf As PdfTrapezium In Trapezia
                    Pdf.Apply_x_Shift([Shift])
                Next
            Case Else
                Throw New NotImplementedException("It is not yet possible to apply a shift to this distribution. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
        End Select
    End Sub

    ''' <summary>
    ''' Expects xVals ascending with matching ascending CdfVals strictly between 0 and 1. When there
    ''' are more than two points, the caller's own arrays are used and adjusted in place below.
    ''' </summary>
    Friend Sub DefineTrapeziumFromPointsInCDF( _
        ByVal xVals() As Double, ByVal CdfVals() As Double)

        ' Defining a trapezium array from a CDF is not as simple and rigorous
        ' as we would have hoped.
        ' Accordingly we keep it as simple as possible and 
        ' first map it into at most three trapeziums

        Dim NumPoints As Integer = xVals.Count
        Dim AllMeantsAreTheSame As Boolean = True
        Dim xValues(), CdfValues() As Double
        ' we check for this 
        For i As Integer = 1 To NumPoints - 1
            If Not IsWithinTolerance(xVals(i), xVals(0), 0.000001) Then
                AllMeantsAreTheSame = False
                Exit For
            End If
        Next
        ' All points at one x collapse to a Normal with SD 0.
        If AllMeantsAreTheSame Then
            ' then we define this as a normal distribution
            Me.DistributionType = DistributionTypes.Normal
            Me.Mean = xVals(0)
            Me.SD = 0
            Exit Sub
        End If

        If NumPoints = 2 Then
            ' With two points a midpoint is added, so that three trapezia can still be built, e.g.
            ' (10, 0.1) and (20, 0.9) gain (15, 0.5).
            ReDim xValues(2)
            ReDim CdfValues(2)
            xValues(0) = xVals(0)
            xValues(2) = xVals(1)
            CdfValues(0) = CdfVals(0)
            CdfValues(2) = CdfVals(1)
            xValues(1) = 0.5 * (xVals(0) + xVals(1))
            CdfValues(1) = 0.5 * (CdfVals(0) + CdfVals(1))
        Else
            xValues = xVals
            CdfValues = CdfVals
        End If

        If xValues(0) <= 0 Then
            xValues(0) = 0.000001
        End If

        For i As Integer = 1 To NumPoints - 1
            ' Each x must exceed the one before by a margin: 1e-4 relative, or 1e-4 absolute after
            ' a zero. Points that fall back by more than this mark the result NaN. Points within
            ' it are nudged up, e.g. 99.995 after 100 becomes 100.01. This keeps every trapezium
            ' x1 > x0, as its constructor requires.
            Dim X_tolerance As Double = 0.0001 * Math.Abs(xValues(i - 1))
            If X_tolerance = 0 Then
                X_tolerance = 0.0001
            End If
            If xValues(i) <= xValues(i - 1) - X_tolerance Then
                Me.SD = Double.NaN
                Me.Mean = Double.NaN
                Exit Sub ' (actually throwing an exception would be good here)
            ElseIf xValues(i) <= xValues(i - 1) + X_tolerance Then
                xValues(i) = xValues(i - 1) + X_tolerance
            End If
        Next

        DefineTrapeziumFromThreeOrMorePointsInCDF(xValues, CdfValues)

        Return

    End Sub

    ''' <summary>
    ''' Builds a piecewise-linear density. A triangle rising from zero carries CdfVals(0), one
    ''' trapezium follows per further point, and a falling tail carries what is left. Each
    ''' PdfTrapezium adds itself to Trapezia, so the order of construction is the list order. Needs
    ''' CdfVals(0) &gt; 0 and CdfVals(1) &lt;&gt; CdfVals(0).
    ''' </summary>
    Private Sub DefineTrapeziumFromThreeOrMorePointsInCDF(ByVal xVals() As Double, ByVal CdfVals() As Double)

        ' the first trapezium is a trapezium from:
        '             {X0 , a+(1-a)*X1}
        '             {F0 , f(a) +(1-a) f(1)}
        ' where f(a) is its value at xa=a.X0+(1-a)*X1 and 1>a>0. Hence f(a) = aF0 +(a-1)F1 

        ' The distribution is continous from X0=X=X1, the whole trapezium will lie on this
        ' For all a*X0 +(1-a)*X1>=X>=X1 it lies on a trapezium with the same properties, 
        ' with P1/P0 =(1-a)*F1/a*F0
        ' sqrt(y)-y-k=0  at k=p1/p0 where y =1/(1-a) and y>=1
        ' Using nlsolve(sqrt(y)=y+k, y=1) 
        ' y = 3/2 + k/2 + sqrt(4*k+(k+1)^2)/2 and 
        '-1/2 + y = 1+k/2 + sqrt(4*k+(k+1)^2)/2

        Me.DistributionType = DistributionTypes.Trapezium

        ' y can vary from 0 to 1 as long as x1<x2

        Trapezia = New List(Of PdfTrapezium)
        Dim x0, x1, f0, f1 As Double
        Dim Rhs As Double = Math.Sqrt(CdfVals(1) / CdfVals(0))
        ' Under a density rising linearly from x0, the CDF grows as (x-x0)^2, so sqrt(F1/F0) =
        ' (xVals(1)-x0)/(xVals(0)-x0). Solving for x0, for example: x 10, 20 with cdf 0.1, 0.4
        ' gives Rhs=2 and x0=0.
        x0 = (Rhs * xVals(0) - xVals(1)) / (Rhs - 1)
        x1 = xVals(0)
        ' Stops the lower triangle from reaching far below zero when the first point is
        ' non-negative.
        If x1 >= 0 And x0 < 0 Then
            x0 = -0.000001
        End If
        f0 = 0
        ' Sets the height so the triangle area 0.5*f1*(x1-x0) equals CdfVals(0), e.g. 2*0.1/10 =
        ' 0.02.
        f1 = 2 * CdfVals(0) / (x1 - x0)
        Dim Trapez As New PdfTrapezium(Me, x0, x1, f0, f1)
        Dim OldTrapez As PdfTrapezium


        For i As Integer = 1 To UBound(xVals)
            OldTrapez = Trapez
            x0 = OldTrapez.X1
            f0 = OldTrapez.Pdf1
            x1 = xVals(i)
            ' Makes the trapezium area 0.5*(f0+f1)*(x1-x0) equal to the probability step, starting
            ' from the previous end height so the density stays continuous.
            f1 = 2 * (CdfVals(i) - CdfVals(i - 1)) / (x1 - x0) - f0
            ' Here the density would have to reach zero or below. Heights split 3:1 keep the same
            ' area: a step of 0.3 over width 10 gives A=0.06, f0=0.045 and f1=0.015. The density
            ' then jumps at x0.
            If f1 <= 0 Then
                ' If f1 < 0 then we cannot just extend - we need to create a trough
                ' and compensate with higher values further along - using just the three values
                ' however we cannot extend the trapezium and maintain monotonicity 
                ' whilst using just the three points
                Dim AreaUnderOneSide As Double = 2 * (CdfVals(i) - CdfVals(i - 1)) / (x1 - x0)
                f0 = 0.75 * AreaUnderOneSide
                f1 = 0.25 * AreaUnderOneSide
            End If
            Trapez = New PdfTrapezium(Me, x0, x1, f0, f1)
        Next
        'We now need to add a 'tail' between (infinity, 0, f=0) and the last trapezium at f(last,0)
        OldTrapez = Trapez
        x0 = OldTrapez.X1
        f0 = OldTrapez.Pdf1
        f1 = 0
        ' The tail triangle width 2*(1-P1)/f0 makes the total probability 1, e.g. P1=0.9 and
        ' f0=0.02 give width 10. This needs P1 < 1, otherwise the constructor throws.
        x1 = x0 + 2 * (1 - OldTrapez.P1) / f0
        Trapez = New PdfTrapezium(Me, x0, x1, f0, f1)

        ' now calculate the mean and standard deviation
        Dim Sum_x_f, Sum_x2_f As Double
        For Each Trap As PdfTrapezium In Trapezia
            Sum_x_f += Trap.IntegralOf_x_f
            Sum_x2_f += Trap.IntegralOf_x2_f
        Next
        Mean = Sum_x_f
        ' Variance is E[x^2] - mean^2. A small negative result from rounding is treated as zero.
        If Sum_x2_f >= Mean * Mean Then
            SD = Math.Sqrt(Sum_x2_f - Mean * Mean)
        Else
            SD = 0
        End If


    End Sub

    Friend Sub CopyAllSettingsTo(ByVal AnotherRandomVariable As RandomVariable)
        With AnotherRandomVariable
            .DistributionType = Me.DistributionType
            .Mean = Me.Mean
            .SD = Me.SD
            .m_LogNormalMu = Me.m_LogNormalMu
            .m_LogNormalSigma = Me.m_LogNormalSigma
            Select Case Me.DistributionType
                Case Is = DistributionTypes.Trapezium
                    ' The trapezium list and the sampled CDF are shared by reference, not copied.
                    .Trapezia = Me.Trapezia
                Case Is = DistributionTypes.CdfArray
                    .m_CdfFromArray = Me.m_CdfFromArray
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Sums the variables. The mean is the plain sum. For r&gt;0 the variance is r*(sum SD)^2 +
    ''' (1-r)*sum SD^2, e.g. SDs 3 and 4 at r=0.5 give 0.5*49 + 0.5*25 = 37. For r&lt;=0 it is
    ''' (1+r)*sum SD^2.
    ''' </summary>
    Friend Sub DefineAsSumOfRandomVariables( _
    ByVal RandomVariables As List(Of RandomVariable), _
    ByVal CorrelationCoefficient As Double)
        'we start with the sum of random variables
        'such that the minor uncertainties are distributed
        'evenly across the project
        'sigma_i=  sqrt( R^2 * m_i^2 + (1-R)^2* (a_i*m_i)^2)
        'where the subscript i defines the random variable,
        'a_i  is the impact of this minor uncertainty
        'm_i  is the most likely cost of this minor uncertainty, and
        'r    is the risk factor.

        'This approach does assume that in the best of all worlds
        'all the uncertainties are uncorrelated. However if a subset
        'of the uncertainties is perfect and correlated is then
        'the variances across all risk factors will all go up 
        'but the ratio of the standard deviations across the 
        'minor and major cost risks will remain fixed.
        'This therefore is the model we will adopt.

        Dim ActiveRandomVariables As New List(Of RandomVariable)
        Dim Variance, TotalMean_if_All_Correlated As Double
        Dim Sum_sd_if_All_Correlated As Double
        Dim Sum_var_if_All_Uncorrelated As Double

        ' remove all empty risk factors
        For Each rf As RandomVariable In RandomVariables
            If rf.Mean = 0 And rf.SD = 0 Then
                ' just skip this risk factor
            Else
                ActiveRandomVariables.Add(rf)
            End If
        Next

        ' A single active variable is copied as is, before the correlation range is checked.
        If ActiveRandomVariables.Count = 1 Then
            ActiveRandomVariables(0).CopyAllSettingsTo(Me)
            Exit Sub
        End If

        If CorrelationCoefficient > 1 Or CorrelationCoefficient < -1 Then
            Throw New ApplicationException("Correlation co-efficients must be between -1 and +1")
        End If
        Me.Mean = 0
        If CorrelationCoefficient > 0 Then
            For Each rf As RandomVariable In ActiveRandomVariables
                Me.Mean += rf.Mean
                Sum_sd_if_All_Correlated += rf.SD
                Sum_var_if_All_Uncorrelated += rf.SD * rf.SD
            Next
            Variance = CorrelationCoefficient * (Sum_sd_if_All_Correlated * Sum_sd_if_All_Correlated) _
                        + (1 - CorrelationCoefficient) * Sum_var_if_All_Uncorrelated
        Else
            For Each rf As RandomVariable In ActiveRandomVariables
                Me.Mean += rf.Mean
                Variance += (1 + CorrelationCoefficient) * rf.SD * rf.SD
            Next
        End If
        ' Written as Not >= so that NaN is rejected too.
        If Not Variance >= 0 Then
            Throw New FUTUREException("The variance of a sum of random variables must be non-negative. ")
        End If
        Me.SD = Math.Sqrt(Variance)

        ' now consider copula approach for correlated risk factors

        If CorrelationCoefficient < 0 Or ActiveRandomVariables.Count = 0 Then
            Me.DistributionType = DistributionTypes.Normal
        Else
            ' we work with a copula
            Me.DistributionType = DistributionTypes.CdfArray
            ' Mean and SD must already be set, because the sampled curve is rescaled to match
            ' them.
            ConstructCdfArrayForSumOfRVs(ActiveRandomVariables, CorrelationCoefficient)
        End If
    End Sub

    Private m_CdfFromArray As xyFunction
    ''' <summary>
    ''' Draws 1001 correlated sums. The shared factor uses stratified probabilities (k+0.5)/1001 and
    ''' each component draws its own noise. Every component must support InvCDF for its own type.
    ''' </summary>
    Private Sub ConstructCdfArrayForSumOfRVs( _
    ByVal RandomVariables As List(Of RandomVariable), _
    ByVal CorrelationCoefficient As Double)
        'We are now going to use the copula approach
        'to find an approximate CDF for the sum of these Random variables
        'Copula approach - see page 36 of Modelling Basel II Op Risk book
        'z_i = sqrt(r)*x + sqrt(1-r)*ep_i 
        'y_i= N(z_i)  and
        'C_i(u) = F_i^-1(y_i)
        'C(u) = sum(C_i(u))
        '
        'where r is the correlation coefficient. All ep_i and x individually have the standard
        'normal distribution with a mean of 0 and a standard deviation of one.
        'Note that, by virtue of this specification, the choice of correlation here
        'is independent of the shape of the probability densities of the 
        'individual risk factors.
        Dim CdfValues(1000), xValues(1000) As Double
        Dim y_i, u, z_i, ep_i, SumX As Double
        Dim SumX_minus_OriginalMean, SumOfDeviations, SumOfSquares As Double
        ' The fixed seed gives the same curve on every call with the same inputs.
        Dim rnd As New Random(1359892)

        If CorrelationCoefficient < 0 Or RandomVariables.Count = 0 Then
            Throw New FUTUREException("Bug in copula calculations. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
        End If
        Dim rhoSqRtd As Double = Math.Sqrt(CorrelationCoefficient)
        Dim OneMinusrhoSqRtd As Double = Math.Sqrt(1 - CorrelationCoefficient)
        Dim Normal As New MathNet.Numerics.Distributions.Normal
        Dim Nx As Double
        Dim NumberOfIntervals As Double = 1001
        Dim One_Over_Number_Of_Intervals As Double = 1 / NumberOfIntervals

        For pCount As Integer = 0 To 1000
            SumX = 0
            CdfValues(pCount) = (pCount + 0.5) * One_Over_Number_Of_Intervals
            y_i = CdfValues(pCount)

            ' At r=1 every component follows the shared factor alone. At r=0 the shared factor
            ' vanishes and the components are independent.
            Nx = rhoSqRtd * Normal.InverseCumulativeDistribution(y_i)
            For Each rf As RandomVariable In RandomVariables
                u = rnd.NextDouble
                z_i = (OneMinusrhoSqRtd * Normal.InverseCumulativeDistribution(u)) + Nx
                ep_i = Normal.CumulativeDistribution(z_i)
                SumX = SumX + rf.InvCDF(ep_i)
            Next
            xValues(pCount) = SumX
            SumX_minus_OriginalMean = SumX - Me.Mean
            SumOfDeviations = SumOfDeviations + SumX_minus_OriginalMean
            SumOfSquares = SumOfSquares + SumX_minus_OriginalMean * SumX_minus_OriginalMean
        Next

        Dim Fn_mean As Double = Me.Mean + SumOfDeviations / NumberOfIntervals
        ' Sample SD with the n-1 divisor.
        Dim Fn_sd As Double = Math.Sqrt((SumOfSquares - SumOfDeviations * SumOfDeviations / NumberOfIntervals) / (NumberOfIntervals - 1))
        ' Not > 0 also catches NaN. The Normal fallback uses the Mean and SD already computed.
        If Not Fn_sd > 0 Then ' then this is a perfect normal fit
            DistributionType = DistributionTypes.Normal
            Exit Sub
        End If

        ' A linear map gives the samples exactly the analytic mean and SD.
        Dim Beta As Double = Me.SD / Fn_sd
        Dim Alpha As Double = Me.Mean - (Beta * Fn_mean)

        For pCount As Integer = 0 To 1000
            xValues(pCount) = (Beta * xValues(pCount)) + Alpha
        Next
        ' Only x is sorted, so the k-th smallest sum gets probability (k+0.5)/1001, from 0.0005 up
        ' to 0.9995.
        Array.Sort(xValues)
        m_CdfFromArray = New xyFunction
        m_CdfFromArray.LoadData(xValues, CdfValues)

    End Sub

    Friend Function CDF(ByVal x As Double) As Double
        Select Case DistributionType
            Case Is = DistributionTypes.Normal
                Return MathNet.Numerics.Distributions.Normal.CDF(Me.Mean, Me.SD, x)
            Case Is = DistributionTypes.LogNormal
                Return MathNet.Numerics.Distributions.LogNormal.CDF(Me.m_LogNormalMu, Me.m_LogNormalSigma, x)
            Case Is = DistributionTypes.Trapezium
                Dim p As Double
                For Each Trapez As PdfTrapezium In Trapezia
                    p = Trapez.CDF(x)
                    If Not Double.IsNaN(p) Then
                        Return p
                    End If
                Next
                If x < Trapezia(0).X0 Then
                    Return 0
                End If
                Return 1
            Case Is = DistributionTypes.CdfArray
                Return m_CdfFromArray.f(x, False, False, Double.NaN)
            Case Else
                Throw New NotImplementedException("Unexpected distribution type - " & DistributionType.ToString)
        End Select

    End Function

    Friend Function InvCDF(ByVal Probability As Double) As Double
        Select Case DistributionType
            Case Is = DistributionTypes.Normal
                Return MathNet.Numerics.Distributions.Normal.InvCDF(Me.Mean, Me.SD, Probability)
            Case Is = DistributionTypes.LogNormal
                Return MathNet.Numerics.Distributions.LogNormal.InvCDF(Me.m_LogNormalMu, Me.m_LogNormalSigma, Probability)
            Case Is = DistributionTypes.Trapezium
                Dim x As Double
                ' Trapezia run in ascending x with adjoining probability ranges. The first one
                ' covering the probability answers, so at a shared boundary the earlier one is
                ' used.
                For Each Trapez As PdfTrapezium In Trapezia
                    x = Trapez.InvCDF(Probability)
                    If Not Double.IsNaN(x) Then
                        Return x
                    End If
                Next
                Throw New ApplicationException("Unable to calculate inverse cumulative density function.")


            Case Is = DistributionTypes.CdfArray
                Return m_CdfFromArray.invF(Probability, False, False)
            Case Else
                Throw New NotImplementedException("Unexpected distribution type - " & DistributionType.ToString)
        End Select
    End Function

    ''' <summary>
    ''' Returns x, cumulative probability and the spline slope dP/dx at each point. Probabilities
    ''' fall from 1 to 0, e.g. 1, 0.9, …, 0 for 11 points, except that an end with infinite x is
    ''' taken at 1 - 0.5/numPoints or 0.5/numPoints instead. Fewer than two points would divide by
    ''' zero.
    ''' </summary>
    Public Function GetValuesForPlot(Optional ByVal numPoints As Integer = 11) As Double()()
        If numPoints < 2 Then
            numPoints = 11
        End If
        Dim Probabilities(numPoints - 1), xValues(numPoints - 1), Gradients(numPoints - 1) As Double
        Dim Probability As Double
        Dim Spline As CubicSpline
        Dim x As Double
        For i As Integer = 0 To numPoints - 1
            Probability = 1 - i / (numPoints - 1)
            xValues(i) = InvCDF(Probability)
            If Double.IsInfinity(xValues(i)) Then
                ' An unbounded end is drawn 0.5/numPoints in from its limit.
                Probability = 1 - (i + 0.5) / numPoints
                xValues(i) = InvCDF(Probability)
            End If
            Probabilities(i) = Probability
        Next
        Spline = CubicSpline.InterpolateNatural(xValues, Probabilities)
        For i As Integer = 0 To numPoints - 1
            x = xValues(i)
            Gradients(i) = Spline.Differentiate(x)
        Next
        Return New Double()() {xValues, Probabilities, Gradients}
    End Function

    ''' <summary>
    ''' Linear density f = m*x + c on [x0, x1]. P0 and P1 are the cumulative probabilities at its
    ''' ends.
    ''' </summary>
    Friend Class PdfTrapezium
        Private m_x0, m_x1, m_f0, m_f1, m_P0, m_P1, m_m, m_c As Double
        Private m_ParentRandomVariable As RandomVariable
        Friend Sub Apply_x_Shift(ByVal [Shift] As Double)
            m_x0 += [Shift]
            m_x1 += [Shift]
            ' The slope is unchanged, so only the intercept needs moving for the density to pass
            ' through (x0, f0) again.
            m_c = m_f0 - (m_m * m_x0)
        End Sub
        Friend ReadOnly Property ParentRandomVariable As RandomVariable
            Get
                Return m_ParentRandomVariable
            End Get
        End Property
        Friend ReadOnly Property X0() As Double
            Get
                Return m_x0
            End Get
        End Property

        Friend ReadOnly Property X1() As Double
            Get
                Return m_x1
            End Get
        End Property

        Friend ReadOnly Property Pdf0() As Double
            Get
                Return m_f0
            End Get
        End Property

        Friend ReadOnly Property Pdf1() As Double
            Get
                Return m_f1
            End Get
        End Property

        Friend ReadOnly Property P0() As Double
            Get
                Return m_P0
            End Get
        End Property

        Friend ReadOnly Property P1() As Double
            Get
                Return m_P1
            End Get
        End Property

        Public Sub New( _
        ByVal ParentRv As RandomVariable, _
        ByVal x0_val As Double, ByVal x1_val As Double, _
        ByVal f0_val As Double, ByVal f1_val As Double)
            If x1_val <= x0_val Then
                Throw New System.ApplicationException("x1 in PdfTrapezium needs to be strictly greater than x0. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
            End If

            m_x0 = x0_val
            m_x1 = x1_val
            m_f0 = f0_val
            m_f1 = f1_val

            m_m = (m_f1 - m_f0) / (m_x1 - m_x0)
            m_c = m_f0 - m_m * m_x0
            If ParentRv.Trapezia.Count = 0 Then
                m_P0 = 0
            Else
                ' P0 continues from the last trapezium already in the parent, so the parent's list
                ' must exist and trapezia must be built left to right.
                m_P0 = ParentRv.Trapezia.Last.P1
            End If
            ParentRv.Trapezia.Add(Me)
            m_ParentRandomVariable = ParentRv

            m_P1 = m_P0 + 0.5 * (m_f1 + m_f0) * (m_x1 - m_x0)
        End Sub
        Friend ReadOnly Property IntegralOf_x_f As Double
            Get
                Dim x1cubedminusx0cubedOver3, halff0tx1squaredminusx0squared, minushalfx1plusx0mf1minusf0xtimesx0 As Double
                ' This is the integral of x*f over the span, written with f0 and f1. Uniform f=0.1
                ' on [0,10] gives 5.
                x1cubedminusx0cubedOver3 = (m_f1 - m_f0) * ((m_x1 * m_x1) + (m_x1 * m_x0) + (m_x0 * m_x0)) / 3
                halff0tx1squaredminusx0squared = 0.5 * (m_f0 * (m_x1 * m_x1 - m_x0 * m_x0))
                minushalfx1plusx0mf1minusf0xtimesx0 = -0.5 * (m_f1 - m_f0) * (m_x1 + m_x0) * m_x0
                Return x1cubedminusx0cubedOver3 + halff0tx1squaredminusx0squared + minushalfx1plusx0mf1minusf0xtimesx0
            End Get
        End Property
        Friend ReadOnly Property IntegralOf_x2_f As Double
            Get
                ' This is the integral of x^2*f over the span, using (x1^4-x0^4)/(x1-x0) =
                ' x1^3+x1^2*x0+x1*x0^2+x0^3.
                Dim x1_4minusx0_4Over4 As Double = 0.25 * (m_f1 - m_f0) * (m_x1 * m_x1 * m_x1 _
                        + m_x1 * m_x1 * m_x0 + m_x1 * m_x0 * m_x0 + m_x0 * m_x0 * m_x0)
                Dim x1_3minusx0_3Over3 As Double = m_f0 * ((m_x1 * m_x1 * m_x1) - (m_x0 * m_x0 * m_x0)) / 3
                Dim minusx0x1_0_2Over3 As Double = -m_x0 * (m_f1 - m_f0) _
                        * ((m_x1 * m_x1) + (m_x1 * m_x0) + (m_x0 * m_x0)) / 3
                Return x1_4minusx0_4Over4 + x1_3minusx0_3Over3 + minusx0x1_0_2Over3
            End Get
        End Property

        Friend Function CDF(ByVal x As Double) As Double
            ' NaN outside the span lets callers move on to the next trapezium.
            If x < m_x0 Or x > m_x1 Then
                Return Double.NaN
            Else
                Return m_P0 + 0.5 * m_m * (x * x - m_x0 * m_x0) + m_c * (x - m_x0)
            End If
        End Function

        Friend Function InvCDF(ByVal Probability As Double) As Double
            Dim x As Double

            ' Probabilities within 1e-6 of an end snap to that end. Others return NaN so the
            ' parent tries the next trapezium.
            If (Probability < m_P0) Or (Probability > m_P1) Then
                If IsWithinTolerance(Probability, m_P0, 0.000001) Then
                    Probability = m_P0
                ElseIf IsWithinTolerance(Probability, m_P1, 0.000001) Then
                    Probability = m_P1
                Else
                    Return Double.NaN
                End If
            End If

            ' A flat density has a linear CDF, and the quadratic below would divide by zero.
            If IsWithinTolerance(m_m, 0, 0.000000000000000001) Then
                Return ((Probability - m_P0) / m_c) + m_x0
            End If

            Dim A, B, C, Root1, Root2, R, Root As Double
            A = 0.5 * m_m
            B = m_c
            ' Solves 0.5*m*x^2 + c*x + C = 0, which is CDF(x) = Probability.
            C = -0.5 * m_m * X0 * X0 - m_c * X0 + m_P0 - Probability

            R = (B * B) - 4 * A * C
            Root1 = (-B + Math.Sqrt(R)) / (2 * A)
            Root2 = (-B - Math.Sqrt(R)) / (2 * A)
            Dim RootTolerance As Double = 0.0000000001
            ' The root must lie in [X0, X1], allowing a small relative slack for rounding.
            If (Root1 > X0 * (1 - RootTolerance) And Root1 < X1 * (1 + RootTolerance)) Then
                Root = Root1
            Else
                Root = Root2
                RootTolerance = 0.000001
            End If

            If (Root > X0 * (1 - RootTolerance) And Root < X1 * (1 + RootTolerance)) Then
                x = Root
            Else
                'this should not happen
                LogEntry.WriteToLog("Problem encountered with Trapezium distribution InverseCdf calculation. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ", False, Nothing, LogEntryTypes.Calculation_Problem)
                ' The fallback interpolates linearly in probability between the span ends.
                Dim yBar As Double = (Probability - m_P0) / (m_P1 - m_P0)
                x = X0 + yBar * (X1 - X0)
            End If

            Return x
        End Function
    End Class

End Class
