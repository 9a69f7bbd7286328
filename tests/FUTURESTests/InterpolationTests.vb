' Tests of Core's own multilinear interpolation (xnyFunction), which the pipeline and compressor tables rest on.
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

End Class
