Option Explicit On
Option Strict On

Imports FUTURES

''' <summary>
''' Curve through (x, y) points. LoadData keeps x strictly increasing and precomputes a cubic per
''' interval; quadratic coefficients and the inverse curve are built on first use.
''' </summary>
Public Class xyFunction

#Region "  xyFunction declarations  "

    ''' <summary>
    ''' Per-point operation that GeneralisedOperator applies to the two curves' values at the same
    ''' x.
    ''' </summary>
    Private Delegate Function DoubleArithmeticOperator(ByVal x As Double, ByVal y As Double) As Double
    ''' <summary>
    ''' Chooses the quantity LoadDerivativeData varies linearly between two known slopes s: s
    ''' itself, 1/s, or s/(s+1). The DividedByThirdSeries members fall back to the plain ones when
    ''' no third series is given or it does not change across an interval.
    ''' </summary>
    Public Enum DerivativeInterpolationMethods
        Linear_dy_dx
        Linear_dx_dy
        Linear_dy_dyPlusdx
        Linear_dy_dx_DividedByThirdSeries
        Linear_dx_dy_DividedByThirdSeries
    End Enum

    Private m_x() As Double
    Private m_y() As Double
    Private m_dydx() As Double                      ' used in spline
    Private m_d2ydx2_Left() As Double               ' used in spline
    Private m_d2ydx2_Right() As Double              ' used in spline
    Private m_a() As Double                         ' used in spline
    Private m_b() As Double                         ' used in spline
    Private m_c() As Double                         ' used in spline
    Private m_d() As Double                         ' used in spline
    Private m_qa() As Double                        ' used for quadratic interpolation
    Private m_qb() As Double                        ' used for quadratic interpolation
    Private m_qc() As Double                        ' used for quadratic interpolation
    ''' <summary>
    ''' Stays NaN unless the second kept point repeats the first y. Below it the f functions return
    ''' m_y(0) and dF returns 0.
    ''' </summary>
    Private m_xAtStartOfSpline As Double = Double.NaN ' this holds the largest x-value of the initial run of input points whose y-value equals the first y-value
    Private m_N As Integer
    ''' <summary>
    ''' Dropped by every LoadData, so the next invF rebuilds it from the current points.
    ''' </summary>
    Private m_Inverse As xyFunction
    ''' <summary>
    ''' True makes the end slopes equal the end chord slopes; False uses 1.5 times the chord minus
    ''' half the neighbouring slope.
    ''' </summary>
    Private m_IsClamped As Boolean = True           ' used in spline
    Public DerivativeInterpolationMethod As xyFunction.DerivativeInterpolationMethods = DerivativeInterpolationMethods.Linear_dy_dx

    ''' <summary>
    ''' Filled by LoadData; the constructor loads two points, so these hold real bounds from
    ''' construction.
    ''' </summary>
    Private m_xLowerCached As Double = Double.NaN
    Private m_xUpperCached As Double = Double.NaN

#End Region

    '''<summary>
    ''' ensures that memory used by the internal arrays is freed immediately
    '''</summary>
    Public Sub Delete()
        ' Evaluating from the released arrays fails until LoadData is called again; m_N keeps its
        ' old value.
        m_x = Nothing
        m_y = Nothing
        m_dydx = Nothing
        m_d2ydx2_Left = Nothing
        m_d2ydx2_Right = Nothing
        m_a = Nothing
        m_b = Nothing
        m_c = Nothing
        m_d = Nothing
        m_xLowerCached = Double.NaN
        m_xUpperCached = Double.NaN
    End Sub

#Region "  Operators  "

    Private Shared Function Double_Add(ByVal x As Double, ByVal y As Double) As Double
        Return (x + y)
    End Function
    Private Shared Function Double_Subtract(ByVal x As Double, ByVal y As Double) As Double
        Return (x - y)
    End Function
    Private Shared Function Double_Multiply(ByVal x As Double, ByVal y As Double) As Double
        Return (x * y)
    End Function
    ''' <summary>
    ''' A zero divisor gives +1e100 when x &gt;= 0 (0/0 included) and -1e100 otherwise, so a zero
    ''' denominator yields a large finite value instead of infinity or NaN.
    ''' </summary>
    Private Shared Function Double_Divide(ByVal x As Double, ByVal y As Double) As Double
        If y <> 0 Then
            Return x / y
        ElseIf x >= 0 Then
            Return 1.0E+100
        Else
            Return -1.0E+100
        End If
    End Function
    ''' <summary>
    ''' Generalised function to apply an operator to two xyFunctions, producing a third output xyFunction
    ''' </summary>
    ''' <param name="Function1"></param>
    ''' <param name="Function2"></param>
    ''' <param name="OperatorFunction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GeneralisedOperator(ByVal Function1 As xyFunction, ByVal Function2 As xyFunction, ByVal OperatorFunction As DoubleArithmeticOperator) As xyFunction

        ' check the master array size
        Dim New_xFunction As New xyFunction()
        ' The result is sampled at value_Count + 1 points, value_Count being the larger N_input (a
        ' last index). If one operand alone spans the combined x range with that many points, its
        ' own x values are used; otherwise the combined range is split evenly.
        Dim masterArray As xyFunction = Nothing
        Dim F1_N_Values As Integer = Function1.N_input
        Dim F2_N_Values As Integer = Function2.N_input
        Dim value_Count As Integer
        If F1_N_Values > F2_N_Values Then
            value_Count = F1_N_Values
        Else
            value_Count = F2_N_Values
        End If
        Dim xCache(value_Count) As Double
        Dim yCache(value_Count) As Double

        Dim lower_x As Double = Utilities.Min(Function1.xLowerbound, Function2.xLowerbound)
        Dim upper_x As Double = Utilities.Max(Function1.xUpperBound, Function2.xUpperBound)

        ' just in case, check for exact matches and use these
        If lower_x = Function1.xLowerbound And upper_x = Function1.xUpperBound And value_Count = Function1.N_input Then
            ' the operation resolves in the Function1 system
            masterArray = Function1
        ElseIf lower_x = Function2.xLowerbound And upper_x = Function2.xUpperBound And value_Count = Function2.N_input Then
            ' the operation resolves in the Function2 system
            masterArray = Function2
        End If

        ' Example: ranges [0, 10] and [5, 20] with N_input 4 and 2 give dx = 20 / 4 = 5 and x = 0,
        ' 5, 10, 15, 20.
        Dim dx As Double = (upper_x - lower_x) / CDbl(value_Count)
        Dim i As Integer
        For i = 0 To value_Count
            If masterArray IsNot Nothing Then
                xCache(i) = masterArray.xInputData(i)
            Else
                xCache(i) = lower_x + i * dx
            End If
            ' Each operand is evaluated by its spline without bounds limits, so beyond its own
            ' range the value comes from extending its first or last interval cubic, or from its
            ' flat start value.
            yCache(i) = OperatorFunction.Invoke(Function1.f(xCache(i)), Function2.f(xCache(i)))
        Next

        ' The result holds its own copy of the samples, so later changes to either operand do not
        ' reach it.
        New_xFunction.LoadData(xCache, yCache)

        Return New_xFunction

    End Function

    ''' <summary>
    ''' Each operator returns a new curve and leaves both operands unchanged.
    ''' </summary>
    Public Shared Operator +(ByVal Function1 As xyFunction, ByVal Function2 As xyFunction) As xyFunction
        Dim ArithmeticOperator As New DoubleArithmeticOperator(AddressOf Double_Add)
        Return GeneralisedOperator(Function1, Function2, ArithmeticOperator)
    End Operator
    Public Shared Operator -(ByVal Function1 As xyFunction, ByVal Function2 As xyFunction) As xyFunction
        Dim ArithmeticOperator As New DoubleArithmeticOperator(AddressOf Double_Subtract)
        Return GeneralisedOperator(Function1, Function2, ArithmeticOperator)
    End Operator
    Public Shared Operator *(ByVal Function1 As xyFunction, ByVal Function2 As xyFunction) As xyFunction
        Return GeneralisedOperator(Function1, Function2, AddressOf Double_Multiply)
    End Operator
    ''' <summary>
    ''' Division goes through Double_Divide, so points where Function2 is zero give +1e100 or
    ''' -1e100.
    ''' </summary>
    Public Shared Operator /(ByVal Function1 As xyFunction, ByVal Function2 As xyFunction) As xyFunction
        Return GeneralisedOperator(Function1, Function2, AddressOf Double_Divide)
    End Operator

#End Region
#Region "  ApplyXYshift  "

    ''' <summary>
    ''' Shifts in place, then reloads so bounds, spline coefficients and the inverse are rebuilt.
    ''' Passing m_x and m_y back to LoadData works because it copies them before reallocating.
    ''' </summary>
    Public Sub ApplyXshift(ByVal Xshift As Double)
        Dim i As Integer

        ' A zero shift skips the reload.
        If Xshift <> 0 Then
            For i = 0 To m_N
                m_x(i) += Xshift
            Next
            LoadData(m_x, m_y)
        End If
    End Sub
    ''' <summary>
    ''' Same reload rule as ApplyXshift; a uniform y shift leaves the flat-start detection
    ''' unchanged.
    ''' </summary>
    Public Sub ApplyYshift(ByVal Yshift As Double)
        Dim i As Integer

        If Yshift <> 0 Then
            For i = 0 To m_N
                m_y(i) += Yshift
            Next
            LoadData(m_x, m_y)
        End If
    End Sub

#End Region
#Region "  Private functions  "

    ''' <summary>
    ''' Linear weights across interval Interval (x(Interval-1) to x(Interval)): A is 1 at the left
    ''' end and 0 at the right, B the reverse, and A + B = 1. Example: ends 2 and 6 with x = 3 give
    ''' A = 0.75, B = 0.25.
    ''' </summary>
    Private Function A(ByVal x As Double, ByVal Interval As Integer) As Double
        Return (xInputData(Interval) - x) / deltaX(Interval)
    End Function
    Private Function B(ByVal x As Double, ByVal Interval As Integer) As Double
        Return (x - xInputData(Interval - 1)) / deltaX(Interval)
    End Function
    ''' <summary>
    ''' Cubic correction terms, zero at both ends of the interval. Example: A = 0.75 and width 4
    ''' give 0.75 * (0.5625 - 1) * 16 / 6 = -0.875.
    ''' </summary>
    Private Function C(ByVal x As Double, ByVal Interval As Integer) As Double
        Dim aValue As Double = A(x, Interval)
        Dim dxValue As Double = deltaX(Interval)
        Return aValue * (aValue * aValue - 1) * dxValue * dxValue / 6
    End Function
    Private Function D(ByVal x As Double, ByVal Interval As Integer) As Double
        Dim bValue As Double = B(x, Interval)
        Dim dxValue As Double = deltaX(Interval)
        Return bValue * (bValue * bValue - 1) * dxValue * dxValue / 6
    End Function
    ''' <summary>
    ''' Interval must be at least 1; strictly increasing x makes the width positive.
    ''' </summary>
    Private Function deltaX(ByVal Interval As Integer) As Double
        Return (xInputData(Interval) - xInputData(Interval - 1))
    End Function
    Private Function deltaY(ByVal Interval As Integer) As Double
        Return (yInputData(Interval) - yInputData(Interval - 1))
    End Function

#End Region
#Region "  Properties  "

    ''' <summary>
    ''' Index of the last kept point, one less than the point count: three points give 2.
    ''' </summary>
    Public ReadOnly Property N_input() As Integer
        Get
            Return m_N
        End Get
    End Property
    Public ReadOnly Property xUpperBound() As Double
        Get
            Return m_xUpperCached
        End Get
    End Property
    Public ReadOnly Property xLowerbound() As Double
        Get
            Return m_xLowerCached
        End Get
    End Property
    ''' <summary>
    ''' Default property, so fn(i) returns the i-th x value.
    ''' </summary>
    Default Public ReadOnly Property xInputData(ByVal i As Integer) As Double
        Get
            Return m_x(i)
        End Get
    End Property
    Public ReadOnly Property yInputData(ByVal i As Integer) As Double
        Get
            Return m_y(i)
        End Get
    End Property

#End Region
#Region "  Public functions  "

    '    f_Quadratic   f_Linear   f    invF
    '''<summary>
    ''' Returns the y value corresponding to x using a quadratic fit.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' If LimitToBoundaries is set, values of x outside the range of the original data are limited to that range, or YvalueBeyondBoundaries
    ''' is returned when it is given. For values of x below the initial flat section of the data, the first y value is returned.
    ''' If MustBeNonNegative is set, negative results are returned as zero.
    ''' </remarks>
    Public ReadOnly Property f_Quadratic(ByVal X As Double, ByVal MustBeNonNegative As Boolean, ByVal LimitToBoundaries As Boolean, Optional ByVal YvalueBeyondBoundaries As Double = Double.NaN) As Double
        Get
            Dim index As Integer
            Dim value As Double

            ' limit x to within maximum and minumum
            If LimitToBoundaries Then
                ' A given YvalueBeyondBoundaries is returned as is, without the MustBeNonNegative
                ' check.
                If X > xUpperBound Then
                    If Double.IsNaN(YvalueBeyondBoundaries) Then
                        X = xUpperBound
                    Else
                        Return YvalueBeyondBoundaries
                    End If
                End If
                If X < xLowerbound Then
                    If Double.IsNaN(YvalueBeyondBoundaries) Then
                        X = xLowerbound
                    Else
                        Return YvalueBeyondBoundaries
                    End If
                End If
            End If

            ' Below the flat start the curve is held at m_y(0) instead of the quadratic; a single
            ' point gives a constant.
            If Not Double.IsNaN(Me.m_xAtStartOfSpline) AndAlso X < Me.m_xAtStartOfSpline Then
                value = m_y(0)
                If (value < 0) And (MustBeNonNegative = True) Then value = 0
                Return value
            ElseIf m_N = 0 Then
                value = m_y(0)
                If (value < 0) And (MustBeNonNegative = True) Then value = 0
                Return value
            End If

            ' get the quadratic
            index = Interval(X)
            ' Outside the data Interval picks the first or last interval, so unlimited x extends
            ' that quadratic.
            value = EvaluateQuadratic(index, X)
            If (value < 0) And (MustBeNonNegative = True) Then value = 0
            Return value

        End Get
    End Property

    '    f_Quadratic   f_Linear   f    invF
    '''<summary>
    ''' Returns the y value corresponding to x using a linear fit.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' If LimitToBoundaries is set, values of x outside the range of the original data are limited to that range, or YvalueBeyondBoundaries
    ''' is returned when it is given. For values of x below the initial flat section of the data, the first y value is returned.
    ''' If MustBeNonNegative is set, negative results are returned as zero.
    ''' </remarks>
    Public ReadOnly Property f_Linear(ByVal X As Double, ByVal MustBeNonNegative As Boolean, ByVal LimitToBoundaries As Boolean, Optional ByVal YvalueBeyondBoundaries As Double = Double.NaN) As Double
        Get
            Dim index As Integer
            Dim value As Double

            ' limit x to within maximum and minumum
            If LimitToBoundaries Then
                If X > xUpperBound Then
                    If Double.IsNaN(YvalueBeyondBoundaries) Then
                        X = xUpperBound
                    Else
                        Return YvalueBeyondBoundaries
                    End If
                End If
                If X < xLowerbound Then
                    If Double.IsNaN(YvalueBeyondBoundaries) Then
                        X = xLowerbound
                    Else
                        Return YvalueBeyondBoundaries
                    End If
                End If
            End If

            If Not Double.IsNaN(Me.m_xAtStartOfSpline) AndAlso X < Me.m_xAtStartOfSpline Then
                value = m_y(0)
                If (value < 0) And (MustBeNonNegative = True) Then value = 0
                Return value
            ElseIf m_N = 0 Then
                value = m_y(0)
                If (value < 0) And (MustBeNonNegative = True) Then value = 0
                Return value
            End If

            ' get the linear interpolation
            index = Interval(X)
            value = EvaluateLinear(index, X)
            If (value < 0) And (MustBeNonNegative = True) Then value = 0
            Return value

        End Get
    End Property

    '    f_Quadratic   f_Linear   f    invF
    '''<summary>
    ''' Returns the y value corresponding to x using a spline fit.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' If LimitToBoundaries is set, values of x outside the range of the original data are limited to that range, or YvalueBeyondBoundaries
    ''' is returned when it is given. For values of x below the initial flat section of the data, the first y value is returned.
    ''' If MustBeNonNegative is set, negative results are returned as zero.
    ''' </remarks>
    Public ReadOnly Property f(ByVal X As Double, Optional ByVal MustBeNonNegative As Boolean = False, Optional ByVal LimitToBoundaries As Boolean = False, Optional ByVal YvalueBeyondBoundaries As Double = Double.NaN) As Double
        Get
            Dim index As Integer
            Dim value As Double

            ' limit x to within maximum and minumum
            If LimitToBoundaries Then
                If X > xUpperBound Then
                    If Double.IsNaN(YvalueBeyondBoundaries) Then
                        X = xUpperBound
                    Else
                        Return YvalueBeyondBoundaries
                    End If
                End If
                If X < xLowerbound Then
                    If Double.IsNaN(YvalueBeyondBoundaries) Then
                        X = xLowerbound
                    Else
                        Return YvalueBeyondBoundaries
                    End If
                End If
            End If

            If Not Double.IsNaN(Me.m_xAtStartOfSpline) AndAlso X < Me.m_xAtStartOfSpline Then
                value = m_y(0)
                If (value < 0) And (MustBeNonNegative = True) Then value = 0
                Return value
            ElseIf m_N = 0 Then
                value = m_y(0)
                If (value < 0) And (MustBeNonNegative = True) Then value = 0
                Return value
            End If

            ' get the spline
            index = Interval(X)
            ' Unlimited x beyond the data extends the end cubic.
            value = EvaluateSpline(index, X)
            If (value < 0) And (MustBeNonNegative = True) Then value = 0
            Return value

        End Get
    End Property

    '    f_Quadratic   f_Linear   f    invF
    Public ReadOnly Property invF(ByVal Y As Double, Optional ByVal MustBeNonNegative As Boolean = False, Optional ByVal LimitToBoundaries As Boolean = False) As Double
        Get
            ' avoid contentions
            SyncLock Me
                ' Built once per load from the points with x and y swapped. LoadData keeps only
                ' points whose new x (old y) rises above the last kept one, so where y does not
                ' increase the inverse uses the first point reached. The lock covers only
                ' creation.
                If m_Inverse Is Nothing Then
                    m_Inverse = New xyFunction()
                    m_Inverse.LoadData(Me.m_y, Me.m_x)
                End If
            End SyncLock

            ' run calculations
            Return m_Inverse.f(Y, MustBeNonNegative, LimitToBoundaries, Double.NaN)
        End Get
    End Property
    ''' <summary>
    ''' Slope of the quadratic for X's interval, with no limiting to the data range; coefficients
    ''' are built on first use.
    ''' </summary>
    Public ReadOnly Property dF_Quadratic(ByVal X As Double) As Double
        Get
            Dim Interval As Integer = Me.Interval(X)
            If m_qa Is Nothing Then SetupQuadraticInterpolation()
            Return 2 * m_qa(Interval) * X + m_qb(Interval)
        End Get
    End Property
    Public ReadOnly Property dF(ByVal X As Double, Optional ByVal UseSpline As Boolean = False, Optional ByVal LimitToBoundaries As Boolean = False) As Double
        Get
            Dim index As Integer
            Dim aa, bb As Double

            ' The flat start gives slope 0 before any bounds check, and so does a single point
            ' (m_N = 0).
            If Not Double.IsNaN(Me.m_xAtStartOfSpline) AndAlso X < Utilities.ftCDbl(Me.m_xAtStartOfSpline) Then
                Return 0
            ElseIf m_N = 0 Then
                Return 0
            End If

            ' check whether X is outside bounds or nearly outside bounds
            If X < xLowerbound Then
                ' With LimitToBoundaries, X outside the range by more than the 1e-6 tolerance
                ' gives NaN; otherwise X is moved onto the bound.
                If LimitToBoundaries = True AndAlso Utilities.IsWithinTolerance(X, xLowerbound, 0.000001) = False Then Return Double.NaN
                X = xLowerbound
            End If
            If X > xUpperBound Then
                If LimitToBoundaries = True AndAlso Utilities.IsWithinTolerance(X, xUpperBound, 0.000001) = False Then Return Double.NaN
                X = xUpperBound
            End If

            ' get the slope
            If UseSpline = True Then
                ' using spline
                index = Me.Interval(X)
                aa = A(X, index)
                bb = B(X, index)
                ' Derivative of the EvaluateSpline form: dA/dx = -1/dx and dB/dx = 1/dx give the
                ' chord slope - (3A² - 1) dx M_left / 6 + (3B² - 1) dx M_right / 6.
                Return ((deltaY(index) / deltaX(index)) - _
                         ((3 * aa * aa - 1) * deltaX(index) * m_d2ydx2_Left(index) / 6) + _
                         ((3 * bb * bb - 1) * deltaX(index) * m_d2ydx2_Right(index) / 6))
            Else
                ' using straight line fit
                If X < m_x(0) Then
                    Return m_dydx(0)
                Else
                    ' Finds the first point clearly above X; an X on a point, within tolerance,
                    ' takes the slope of the interval to its right.
                    For index = 1 To Me.m_N
                        If X < m_x(index) AndAlso Not Utilities.IsWithinTolerance(X, m_x(index), 0.000001) Then Exit For
                    Next
                    ' The loop leaves index = m_N + 1 when X is at or beyond the last point, so
                    ' the last chord is used.
                    If index > Me.m_N Then index = Me.m_N
                    Return (m_y(index) - m_y(index - 1)) / (m_x(index) - m_x(index - 1))
                End If
            End If
        End Get
    End Property

    '''<summary>
    ''' Loads a function from a FutureRecordSet. The specified xFieldName and yFieldName values are used to define the x-values and y-values respectively.
    ''' </summary>
    ''' <param name="DataRecordSet">A Future recordset.</param>
    ''' <param name="xFieldName">The name of the field from the recordset to be used for the x-values.</param>
    ''' <param name="yFieldName">The name of the field from the recordset to be used for the y-values.</param>
    ''' <remarks></remarks>
    Public Sub LoadFromRecordSet(ByRef DataRecordSet As FutureRecordSet, ByRef xFieldName As String, ByRef yFieldName As String, Optional ByRef lower_dydx As Object = Nothing, Optional ByRef upper_dydx As Object = Nothing)
        Dim RecordCount As Integer
        Dim RowCount As Integer
        Dim data_xy(,) As Double

        ' Raises error 5001 when the set has no rows.
        If DataRecordSet.EOF And DataRecordSet.BOF Then
            Err.Raise(5001, " xyFunction.LoadFromRecordSet", "Recordset provided to xyFunction is empty.")
        End If

        DataRecordSet.MoveFirst()
        RecordCount = DataRecordSet.RecordCount
        ' A RecordCount of -1 is treated as unknown: the rows are counted by walking the set,
        ' which is then rewound.
        If RecordCount = -1 Then
            RecordCount = 0
            Do Until DataRecordSet.EOF
                RecordCount += 1
                DataRecordSet.MoveNext()
            Loop
            DataRecordSet.MoveFirst()
        End If
        ' The array holds exactly RecordCount rows, so the set must not yield more rows than it
        ' reports.
        ReDim data_xy(RecordCount - 1, 1)
        RowCount = -1
        Do Until DataRecordSet.EOF
            RowCount += 1
            data_xy(RowCount, 0) = Utilities.ftCDbl(DataRecordSet.Fields(xFieldName).Value)
            data_xy(RowCount, 1) = Utilities.ftCDbl(DataRecordSet.Fields(yFieldName).Value)
            DataRecordSet.MoveNext()
        Loop

        ' load the data
        LoadData(data_xy)

    End Sub

    '''<summary>
    ''' Copies the values from another xyfunction into this xyfunction 
    ''' </summary>
    ''' <param name="OtherXYfn">The other xyfunction from which to copy data</param>
    ''' <param name="FractionOfXToUse">The copied values are multiple by this amount, normally set to 1.</param>
    ''' <param name="FractionOfYToUse">The copied values are multiple by this amount, normally set to 1.</param>
    ''' <remarks> </remarks>
    Public Sub LoadFromOtherXYfn(ByVal OtherXYfn As xyFunction, ByVal FractionOfXToUse As Double, ByVal FractionOfYToUse As Double)
        ' Copies m_N + 1 points scaled by the two factors. A zero or negative FractionOfXToUse
        ' makes x non-increasing, and LoadData then keeps a single point. Nothing happens when
        ' OtherXYfn is Nothing.
        Dim InputData(,) As Double
        Dim R As Integer

        If OtherXYfn IsNot Nothing Then
            ReDim InputData(OtherXYfn.m_N, 1)
            For R = 0 To OtherXYfn.m_N
                InputData(R, 0) = FractionOfXToUse * OtherXYfn.xInputData(R)
                InputData(R, 1) = FractionOfYToUse * OtherXYfn.yInputData(R)
            Next
            LoadData(InputData)
        End If

    End Sub

    ''' <summary>
    ''' NumberOfNewPoints counts both ends and must be at least 2. Example: 5 points on [0, 8] give
    ''' dx = 2 and x = 0, 2, 4, 6, 8. New y values are read from the current spline before LoadData
    ''' replaces it.
    ''' </summary>
    Public Sub ResampleData(ByVal NumberOfNewPoints As Integer)
        Dim N_new As Integer = NumberOfNewPoints - 1
        Dim data_xy(N_new, 1) As Double
        Dim i As Integer
        Dim dx As Double = (xUpperBound - xLowerbound) / N_new
        For i = 0 To N_new
            data_xy(i, 0) = xLowerbound + i * dx
            data_xy(i, 1) = f(data_xy(i, 0))
        Next
        LoadData(data_xy)
    End Sub

    ''' <summary>
    ''' Samples the current spline slope at evenly spaced x, then rebuilds by integrating from the
    ''' first y; the slopes must be read before LoadDerivativeData replaces the data.
    ''' </summary>
    Public Sub ResampleDataHonouringDyDx(ByVal NumberOfNewPoints As Integer)

        Dim N_new As Integer = NumberOfNewPoints - 1
        Dim xValues(N_new) As Double
        Dim dydxValues(N_new) As Double
        Dim i As Integer
        Dim dx As Double = (xUpperBound - xLowerbound) / N_new
        For i = 0 To N_new
            xValues(i) = xLowerbound + i * dx
            dydxValues(i) = dF(xValues(i), True, False)
        Next
        LoadDerivativeData(xValues, dydxValues, yInputData(0))

    End Sub
    ''' <summary>
    ''' NewXvalues should rise; LoadDerivativeData drops any that do not exceed the last kept x.
    ''' </summary>
    Public Sub ResampleDataHonouringDyDx(ByVal NewXvalues() As Double)

        Dim UB As Integer = NewXvalues.GetUpperBound(0)
        Dim dydxValues(UB) As Double
        Dim i As Integer
        For i = 0 To UB
            dydxValues(i) = dF(NewXvalues(i), True, False)
        Next
        LoadDerivativeData(NewXvalues, dydxValues, yInputData(0))

    End Sub

    ''' <summary>
    ''' This function creates a combined array of x and y coordinates based upon the provided array of
    ''' X values and their corresponding derivatives.
    ''' </summary>
    ''' <param name="xValues">Array of x values to be used in the function.</param>
    ''' <param name="dydxValues">Array of corresponding derivatives to dydx corresponding to the array of x values.</param>
    ''' <param name="yZero">Provides the y value associated with the first value of the xValues array.</param>
    ''' <remarks>These values are stored in the internal arrays. Any currently loaded array of values will be replaced.</remarks>
    Public Sub LoadDerivativeData(ByVal xValues() As Double, ByVal dydxValues() As Double, ByVal yZero As Double, Optional ByVal ThirdSeriesValues() As Double = Nothing)

        ' Builds y by integrating slopes. Each interval between kept x values is cut into n - 1
        ' full steps of dx1 with a short step of K * dx1 at each end; the short steps use the
        ' exact slopes at the known points so those slopes are honoured. The result has j * (n +
        ' 1) + 1 points.
        Const NewGridSizeFactor As Integer = 10

        Dim UB As Integer = xValues.GetUpperBound(0)
        Dim X1(UB) As Double, Y1(UB) As Double, X2(), Y2() As Double
        Dim dx As Double, dx1 As Double, dy As Double, dydx As Double
        Dim n As Integer, i As Integer, j As Integer, m As Integer
        Dim NumValues As Integer, Index As Integer
        Dim ThirdSeriesData(UB) As Double
        Dim m_Method As DerivativeInterpolationMethods
        Dim K As Double, temp1 As Double, temp2 As Double, temp3 As Double, temp4 As Double

        If UBound(dydxValues) <> UB Then
            Throw New ApplicationException("Spline function should have x and dy/dx input arrays of the same size. Please contact Evvezo Ltd on +44 1632 960001")
        End If
        X1(0) = xValues(0)
        Y1(0) = dydxValues(0)
        If ThirdSeriesValues IsNot Nothing Then ThirdSeriesData(0) = ThirdSeriesValues(0)
        ' Keeps only x values above the last kept one and moves their slopes and third-series
        ' values with them; j ends as the number of intervals.
        For i = 1 To UB
            If xValues(i) > X1(j) Then
                j += 1
                X1(j) = xValues(i)
                Y1(j) = dydxValues(i)
                If ThirdSeriesValues IsNot Nothing Then ThirdSeriesData(j) = ThirdSeriesValues(i)
            End If
        Next
        ReDim Preserve X1(j)
        ReDim Preserve Y1(j)
        ' Aims at about 500 sub-steps overall, with at least 10 per interval. Example: j = 20
        ' gives n = 25 and 521 points; j = 100 gives 5, raised to 10. At least two distinct x
        ' values are needed, since j = 0 makes the integer division throw.
        n = 500 \ j
        If n < NewGridSizeFactor Then n = NewGridSizeFactor
        K = 0.001
        NumValues = j * (1 + n)
        ReDim X2(NumValues)
        ReDim Y2(NumValues)

        ' calculate the sampling interval along the x axis. It's important to make sure that this approaches zero on sections that have
        ' non monotic gradients or sharp inflexions
        dx = K * (X1(1) - X1(0)) / ((n - 1) + 2 * K)
        X2(0) = X1(0)
        For i = 0 To j - 1
            Index = i * (n + 1)
            X2(Index) = X1(i)
            ' For i > 0 this closes the short step into X1(i) using the slope at X1(i), with dx
            ' still K * dx1 from the previous interval.
            If i > 0 Or m_IsClamped Then
                dy = Y1(i) * dx
            Else
                dy = (2 * Y1(0) + Y1(1)) * dx1 / 3
            End If
            If i = 0 Then
                Y2(0) = yZero
            Else
                Y2(Index) = Y2(Index - 1) + dy
            End If
            ' (n - 1) * dx1 + 2 * K * dx1 equals the interval width. Example: width 1 and n = 10
            ' give dx1 = 1 / 9.002 ≈ 0.11109 and short steps ≈ 0.000111.
            dx1 = (X1(i + 1) - X1(i)) / ((n - 1) + 2 * K)
            dx = K * dx1

            ' to avoid divisions by zero...
            m_Method = Me.DerivativeInterpolationMethod
            ' The fallback avoids dividing by a zero change in the third series.
            If ThirdSeriesValues Is Nothing OrElse ThirdSeriesData(i + 1) = ThirdSeriesData(i) Then
                If m_Method = DerivativeInterpolationMethods.Linear_dx_dy_DividedByThirdSeries Then m_Method = DerivativeInterpolationMethods.Linear_dx_dy
                If m_Method = DerivativeInterpolationMethods.Linear_dy_dx_DividedByThirdSeries Then m_Method = DerivativeInterpolationMethods.Linear_dy_dx
            End If

            ' Linear_dy_dx:  in this case the interpolation is linear in the x-Y1 coordinate system
            '                where Y1(i) is the gradient. We know the gradient dY1 / dX1 at two
            '                known points on the curve dY1 / dX1(i) and dY1 / dX1(i+1). We want to 
            '                approximate a curve which provides a good estimate for dY1 / dX1
            '                at a thrid point X2 located inbetween the two know points.
            '                The equation y = ax + b defined in terms of X2 and Y1 with parameters
            '                a and b passes through our two know points. We can find values of a
            '                and b by setting up two simultaneous equations:
            '				 dY1 / dX1(i)   = a * X1(i) + b 
            '				 dY1 / dX1(i+1) = a * X1(i+1) + b
            '                and then
            '                m_dYdX1 = a * X1 + b
            '                where m_dYdx1 = Y1 providing the estimate of the gradient at point X2

            ' Linear_dx_dy:  in this case the interpolation is linear in the X-y2 coordinate system
            '                where y2(i) the inverse of the gradient. We know the gradient dY1 / dX1 at two
            '                known points on the curve dY1 / dX1(i) and dY1 / dX1(i+1). We want to 
            '                approximate a curve which provides a good estimate for dY1 / dX1
            '                at a thrid point X2 located inbetween the two know points.
            '                The equation y = ax + b defined in terms of X2 and Y1 with parameters
            '                a and b passes through our two know points. We can find values of a
            '                and b by setting up two simultaneous equations:
            '				 1 / dY1 / dX1(i)   = a * X1(i) + b 
            '				 1 / dY1 / dX1(i+1) = a * X1(i+1) + b
            '                and then
            '                m_dYdX1 = 1 / (a * X2 + b)
            '                where m_dYdX1 = Y1 providing the estimate of the gradient at point X2

            Select Case m_Method
                Case DerivativeInterpolationMethods.Linear_dy_dx
                    temp2 = Y1(i)
                    temp3 = Y1(i + 1)
                Case DerivativeInterpolationMethods.Linear_dx_dy
                    temp2 = 1 / Y1(i)
                    temp3 = 1 / Y1(i + 1)
                ' s maps to s / (s + 1) and is mapped back below by u / (1 - u): slopes 1 and 3
                ' give 0.5 and 0.75, and the midpoint 0.625 maps back to about 1.667. A slope of
                ' -1 here, or 0 under Linear_dx_dy, makes the transformed value infinite.
                Case DerivativeInterpolationMethods.Linear_dy_dyPlusdx
                    temp2 = Y1(i) / (Y1(i) + 1)
                    temp3 = Y1(i + 1) / (Y1(i + 1) + 1)
                Case DerivativeInterpolationMethods.Linear_dy_dx_DividedByThirdSeries
                    ' not yet implemented
                Case DerivativeInterpolationMethods.Linear_dx_dy_DividedByThirdSeries
                    ' not yet implemented
            End Select
            ' Spreads the transformed value over n - 1 steps so step m = n uses exactly the slope
            ' at X1(i + 1). Example: Linear_dy_dx with slopes 2 and 4 and n = 10 gives steps of
            ' 2/9, so step 2 uses about 2.222.
            temp1 = (temp3 - temp2) / ((n - 1))
            For m = 1 To n
                If m = 1 Then
                    X2(Index + m) = X2(Index + m - 1) + dx
                Else
                    X2(Index + m) = X2(Index + m - 1) + dx1
                End If
                ' The first short step uses the exact slope at X1(i).
                If m = 1 Then
                    dydx = Y1(i)
                    dy = dydx * dx
                Else
                    temp4 = temp2 + (m - 1) * temp1

                    Select Case m_Method
                        Case DerivativeInterpolationMethods.Linear_dy_dx
                            dydx = temp4
                            Exit Select
                        Case DerivativeInterpolationMethods.Linear_dx_dy
                            dydx = 1 / temp4
                            Exit Select
                        Case DerivativeInterpolationMethods.Linear_dy_dyPlusdx
                            dydx = temp4 / (1 - temp4)
                            Exit Select
                        Case DerivativeInterpolationMethods.Linear_dx_dy_DividedByThirdSeries
                            Dim z As Double = Utilities.LinearInterpBetweenTwoPoints(X2(Index + m), X1(i), ThirdSeriesData(i), X1(i + 1), ThirdSeriesData(i + 1))
                            dydx = 1 / (z * Utilities.LinearInterpBetweenTwoPoints(z, ThirdSeriesData(i), 1 / (ThirdSeriesData(i) * Y1(i)), ThirdSeriesData(i + 1), 1 / (ThirdSeriesData(i + 1) * Y1(i + 1))))
                        Case Else
                            System.Diagnostics.Trace.Assert(False, "Todo")
                    End Select
                    dy = dydx * dx1
                End If
                Y2(Index + m) = Y2(Index + m - 1) + dy
            Next
        Next
        ' Closing short step into the last known x, using its slope.
        X2(j * (n + 1)) = X1(j)
        If m_IsClamped Then
            dy = Y1(j) * dx
        Else
            dy = dx1 * (2 * Y1(j) + Y1(j - 1)) / 3
        End If
        Y2(j * (n + 1)) = Y2(j * (n + 1) - 1) + dy
        ' LoadData then fits its own slopes and cubics through the integrated points.
        Me.LoadData(X2, Y2)
    End Sub

    ''' <summary>
    ''' Copies values from the two array into the  internal structure of the function.
    ''' </summary>
    ''' <param name="xVals">The x values to be loaded into the function.</param>
    ''' <param name="yVals">The y values to be loaded into the function.</param>
    ''' <remarks></remarks>
    Public Sub LoadData(ByVal xVals() As Double, ByVal yVals() As Double)
        ' Copies into a new 2-D array before delegating, so the object's own m_x and m_y may be
        ' passed in. At least one point is needed, and unequal sizes throw.
        Dim i, UB As Integer
        Dim InputData(,) As Double

        UB = UBound(xVals)
        ReDim InputData(UB, 1)

        If UBound(yVals) <> UB Then
            Throw New ApplicationException("Spline function should have equally sized x and y input arrays. Please contact Evvezo Ltd on +44 1632 960001")
        End If
        For i = 0 To UB
            InputData(i, 0) = xVals(i)
            InputData(i, 1) = yVals(i)
        Next
        LoadData(InputData)
    End Sub

    ''' <summary>
    ''' Copies values from the two dimensional array. The x values will be in the first colum, and the y values should be in the second column.
    ''' </summary>
    ''' <param name="InputData">The input data to be copied.</param>
    ''' <remarks></remarks>
    Public Sub LoadData(ByVal InputData(,) As Double)
        Dim current_i As Integer
        Dim working_i As Integer
        Dim MaxN As Integer
        Dim Delta_y1, Delta_y2, Delta_x1, Delta_x2 As Double
        Dim InitialYvalueWasZero As Boolean = True

        ' remove any input values where x is less than a previous value of x
        MaxN = UBound(InputData)
        ReDim m_x(MaxN)
        ReDim m_y(MaxN)
        ' The inverse and the quadratic coefficients belong to the old data.
        m_Inverse = Nothing
        m_qa = Nothing

        ' ensure that all members of m_x are > m_x(0)
        m_x(0) = InputData(0, 0)
        m_y(0) = InputData(0, 1)
        working_i = 0
        m_N = 0
        m_xAtStartOfSpline = Double.NaN
        For current_i = 1 To MaxN
            If InputData(current_i, 0) > m_x(working_i) And Not Double.IsInfinity(InputData(current_i, 0)) Then
                working_i += 1
                m_x(working_i) = InputData(current_i, 0)
                m_y(working_i) = InputData(current_i, 1)
                ' Tracks the flat start while every kept y equals the first. Example: y 3, 3, 3, 5
                ' at x 0, 1, 2, 3 set m_xAtStartOfSpline to 2; a different second y leaves it NaN.
                If InitialYvalueWasZero = True And m_y(working_i) = m_y(0) Then
                    m_xAtStartOfSpline = m_x(working_i)
                Else
                    InitialYvalueWasZero = False
                End If
            ElseIf working_i = 0 AndAlso InputData(current_i, 0) = m_x(working_i) Then
                m_y(working_i) = InputData(current_i, 1)
            End If
        Next
        m_N = working_i
        ReDim Preserve m_x(m_N)
        ReDim Preserve m_y(m_N)

        ' record upper and lower bounds
        If m_N >= 0 Then
            ' make sure that lower and upper bounds honour the asc/desc nature of the data
            If m_x(0) > m_x(m_N) Then
                m_xUpperCached = m_x(0)
                m_xLowerCached = m_x(m_N)
            Else
                m_xUpperCached = m_x(m_N)
                m_xLowerCached = m_x(0)
            End If
        Else
            m_xUpperCached = Double.NaN
            m_xLowerCached = Double.NaN
        End If

        ' Important: in the following...
        '    a(i) + b(i) * x(i - 1) + c(i)*x(i-1)^2 + d(i)*x(i-1)^3 = y(i-1)
        '
        '    a(i) + b(i) * x(i) + c(i)*x(i)^2 + d(i)*x(i)^3 = y(i)
        '
        ' ..the index i runs from 1 to m_N, even though the values y(i) only runs from 0 to m_N-1. i.e. i represents the start of an interval, not the index of what's used here.

        ' allocate space for the spline calcs
        ReDim m_dydx(m_N)
        ReDim m_d2ydx2_Left(m_N)
        ReDim m_d2ydx2_Right(m_N)
        ReDim m_a(m_N)
        ReDim m_b(m_N)
        ReDim m_c(m_N)
        ReDim m_d(m_N)

        ' are we fitting a single point ?
        If m_N = 0 Then
            ' A single point gets slope 0 and no coefficients; the f functions return m_y(0)
            ' before any interval lookup.
            m_dydx(0) = 0
            Exit Sub
        End If

        ' calculate derivatives at other points. The derivatives will be zero at local extremes
        ' (you can see that by drawing the curve....).
        For current_i = 1 To m_N - 1
            Delta_x1 = (m_x(current_i) - m_x(current_i - 1))
            Delta_x2 = (m_x(current_i + 1) - m_x(current_i))
            Delta_y1 = (m_y(current_i) - m_y(current_i - 1))
            Delta_y2 = (m_y(current_i + 1) - m_y(current_i))
            ' A local extreme or a flat neighbour (product <= 0) gets slope 0, which also avoids
            ' dividing by a zero rise. Otherwise, with equal spacing, this is the harmonic mean of
            ' the two chord slopes: chords 1 and 3 give 2 / (1 + 1/3) = 1.5.
            If Delta_y1 * Delta_y2 <= 0 Then
                m_dydx(current_i) = 0
            Else
                m_dydx(current_i) = (1 / Delta_x1 + 1 / Delta_x2) / (1 / Delta_y1 + 1 / Delta_y2)
            End If
        Next
        If m_IsClamped Then
            m_dydx(0) = (m_y(1) - m_y(0)) / (m_x(1) - m_x(0))
            m_dydx(m_N) = (m_y(m_N) - m_y(m_N - 1)) / (m_x(m_N) - m_x(m_N - 1))
        Else
            m_dydx(0) = 1.5 * (m_y(1) - m_y(0)) / (m_x(1) - m_x(0)) - 0.5 * m_dydx(1)
            m_dydx(m_N) = 1.5 * (m_y(m_N) - m_y(m_N - 1)) / (m_x(m_N) - m_x(m_N - 1)) - 0.5 * m_dydx(m_N - 1)
        End If

        ' calculate best fucntion through each pair of points.
        For current_i = 1 To m_N
            Delta_x1 = m_x(current_i) - m_x(current_i - 1)
            Delta_y1 = m_y(current_i) - m_y(current_i - 1)
            ' Second derivatives at the left and right ends of the cubic with the end y values and
            ' end slopes m_dydx. Adjacent intervals can disagree at a shared point, hence two
            ' arrays. Example: width 2, rise 4 and both slopes 0 give Left = 6, Right = -6; slopes
            ' equal to the chord give 0, a straight line.
            m_d2ydx2_Left(current_i) = (-2 * m_dydx(current_i) - 4 * m_dydx(current_i - 1) + 6 * Delta_y1 / Delta_x1) / Delta_x1
            m_d2ydx2_Right(current_i) = (4 * m_dydx(current_i) + 2 * m_dydx(current_i - 1) - 6 * Delta_y1 / Delta_x1) / Delta_x1

            ' calculate the spline functions
            m_d(current_i) = (m_d2ydx2_Right(current_i) - m_d2ydx2_Left(current_i)) / (6 * Delta_x1)
            ' m_a to m_d hold the same cubic in power form a + b x + c x² + d x³.
            m_c(current_i) = ((m_x(current_i) * m_d2ydx2_Left(current_i)) - (m_x(current_i - 1) * m_d2ydx2_Right(current_i))) / (2 * Delta_x1)
            m_b(current_i) = (Delta_y1 - m_c(current_i) * ((m_x(current_i) * m_x(current_i) - m_x(current_i - 1) * m_x(current_i - 1))) - m_d(current_i) * ((m_x(current_i) ^ 3) - (m_x(current_i - 1) ^ 3))) / Delta_x1
            m_a(current_i) = m_y(current_i - 1) - ((m_x(current_i - 1)) * (m_b(current_i) + (m_x(current_i - 1) * (m_c(current_i) + m_x(current_i - 1) * m_d(current_i)))))
            '        y               =     a              +          b * x        +     c * x^2        +        d * x^3
            '    m_y(current_i - 1)  = m_a(current_i)  +    m_b(current_i)  * m_x(current_i - 1) +   m_c(current_i)   *  (m_x(current_i - 1)^2) +  m_d(current_i)   * (m_x(current_i - 1)^3)
            '        m_y(i)  = m_a(current_i) + m_b(current_i)*m_x(i)  + m_c(current_i)* (m_x(i)^2)    +  m_d(current_i) * (m_x(i)^3)
            '    m_y(current_i) = m_a(current_i + 1)  + m_b(current_i + 1) * m_x(current_i) +   m_c(current_i + 1)   *  (m_x(current_i )^2) +  m_d(current_i + 1)   * (m_x(current_i )^3)
            ' note that it is EXTREMELY important to check that the domain for the function that is being integrated is confined in space to between m_x(i-1) and m_x(i) to avoid returning the wrong value i.e. when integrating an x(i-1) <-> x(i) segment, m_y must be used from a_value value that is also in that range. Even outside that range, the function may still return values that are non-zero.
        Next

    End Sub
    ''' <summary>
    ''' Builds quadratics from the top down. The last interval is the straight chord (qa stays 0);
    ''' each lower interval passes through both its points and matches the slope of the interval
    ''' above at their shared point. Needs m_N &gt;= 1. Example: above a chord from (1, 1) to (2, 3)
    ''' of slope 2, the points (0, 0) and (1, 1) give qa = 1, qb = 0, qc = 0, so y = x².
    ''' </summary>
    Private Sub SetupQuadraticInterpolation()
        Dim i, j As Integer
        Dim x0, y1, y2 As Double

        ReDim m_qa(m_N)
        ReDim m_qb(m_N)
        ReDim m_qc(m_N)

        ' calculate the derivative at the last two points
        m_qb(m_N) = (m_y(m_N) - m_y(m_N - 1)) / (m_x(m_N) - m_x(m_N - 1))
        m_qc(m_N) = m_y(m_N) - m_qb(m_N) * m_x(m_N)

        ' based upon the gradient that we have calculated at the next interval along, calculate the gradient, secon differential and Y intercept. These are 
        ' transformed into the parameters for retroactive quadratic interoperation in m_qa, m_qb, and m_qc for the coefficients in the equation
        ' y = qa(i)*x^2 + qb(i) * x + qc(i) on the interval x(i-1) to x(i)
        For i = (m_N - 1) To 1 Step -1

            ' calculate the derivatives (dydx, d2ydx2) based upon the next interval up.
            x0 = 2 * m_qa(i + 1) * m_x(i) + m_qb(i + 1)
            j = i - 1
            y1 = m_x(i) - m_x(j)
            y2 = m_y(i) - m_y(j)
            m_qa(i) = (x0 - (y2 / y1)) / y1
            m_qb(i) = x0 - 2 * m_qa(i) * m_x(i)
            m_qc(i) = m_y(i) - ((m_qa(i) * m_x(i) + m_qb(i)) * m_x(i))
        Next
    End Sub

    ''' <summary>
    ''' Straight chord of interval I; beyond the data it extends the end chord.
    ''' </summary>
    Private Function EvaluateLinear(ByVal I As Integer, ByVal X As Double) As Double
        Return m_y(I - 1) + ((m_y(I) - m_y(I - 1)) * (X - m_x(I - 1))) / (m_x(I) - m_x(I - 1))
    End Function

    Private Function EvaluateQuadratic(ByVal I As Integer, ByVal X As Double) As Double

        If m_qa Is Nothing Then SetupQuadraticInterpolation()
        Return ((m_qa(I) * X + m_qb(I)) * X + m_qc(I))

    End Function

    ''' <summary>
    ''' Together with the Left and Right second derivatives this reproduces the interval's cubic,
    ''' because a cubic's second derivative is linear.
    ''' </summary>
    Private Function EvaluateSpline(ByVal I As Integer, ByVal X As Double) As Double
        Return A(X, I) * yInputData(I - 1) + B(X, I) * yInputData(I) + C(X, I) * m_d2ydx2_Left(I) + D(X, I) * m_d2ydx2_Right(I)
    End Function

    Private Function Interval(ByVal X As Double) As Integer
        Dim i_Lower As Integer
        Dim i_Upper As Integer
        Dim i_Mid As Integer
        ' Interval = I if m_x(I) >= X AND m_x(I-1) < X
        If m_N = 1 Then Return 1
        i_Lower = 0
        i_Upper = m_N
        Do While i_Upper - i_Lower > 1
            ' While the bounds differ by at least 2, the rounded midpoint lies strictly between
            ' them, so each pass narrows the range.
            i_Mid = CInt((i_Upper + i_Lower) / 2)
            If X <= m_x(i_Mid) Then
                i_Upper = i_Mid
            Else
                i_Lower = i_Mid
            End If
        Loop
        Return i_Upper
    End Function

#End Region
#Region "  Constructor  "

    ''' <summary>
    ''' Starts as the zero curve through (0, 0) and (1, 0), so bounds and coefficients exist before
    ''' any load; the repeated y also sets m_xAtStartOfSpline to 1.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Dim xValues(1) As Double
        Dim yValues(1) As Double
        xValues(0) = 0
        xValues(1) = 1
        LoadData(xValues, yValues)
    End Sub

#End Region

End Class
