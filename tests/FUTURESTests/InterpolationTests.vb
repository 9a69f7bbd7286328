' Tests of Core's own multilinear interpolation (xnyFunction), which the pipeline and compressor tables rest on, and of its
' curves of one variable (xyFunction), whose slopes give rates from cumulatives.
Public Class InterpolationTests

    <Fact>
    Public Sub InterpolatesValueAndGradientOnATwoDimensionalGrid()
        Dim Fn As New xnyFunction()
        ' f(x, y) = x + 2y on the grid x = {0, 1}, y = {0, 2}; the first dimension runs fastest.
        Fn.LoadData(New Double()() {New Double() {0, 1}, New Double() {0, 2}}, New Double() {0, 1, 4, 5})
        Dim Result = Fn.f(New Double() {0.5, 1})
        Assert.Equal(2.5, Result(2), 9)
        Assert.Equal(1, Result(0), 9)
        Assert.Equal(2, Result(1), 9)
    End Sub

    <Fact>
    Public Sub IgnoresADimensionThatHoldsASinglePoint()
        Dim Fn As New xnyFunction()
        Fn.LoadData(New Double()() {New Double() {7}, New Double() {0, 10}}, New Double() {0, 20})
        Assert.Equal(5, Fn.f(New Double() {7, 2.5})(2), 9)
    End Sub

    <Fact>
    Public Sub GivesACurveOfTwoPointsTheSlopeOfItsChord()
        ' A cumulative of 0 on day 0 and 300 on day 30, as a profile of two dates gives: 10 a day along the chord, and a rise by
        ' the spline too.
        Dim Fn As New xyFunction()
        Fn.LoadData(New Double() {0, 30}, New Double() {0, 300})
        Assert.Equal(10, Fn.dF(15), 9)
        Assert.True(Fn.dF(15, True) > 0)
    End Sub

End Class
