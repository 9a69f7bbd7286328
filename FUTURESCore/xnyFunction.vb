Option Strict On
Option Explicit On

''' <summary>
''' Performs multilinear interpolation on a grid of values. f returns the gradient along each
''' dimension together with the interpolated value.
''' </summary>
Public Class xnyFunction
    ' Handles n-dimensional functions (up to 4 or 5)
    'This is the value of n that is read in
    Private m_n As Integer
    'and this is the number of those that are active, i.e. that hold more than one point.
    'Arguments must be within the range of X and there is no error checking on this, for speed.
    Private m_nActive As Integer
    Friend N_Xpoints() As Integer
    'This number, 2^nActive, is the number of vertices of the cube that surrounds
    'a point in the active dimensions.
    Private m_nVertices As Integer
    Private m_CycleSize() As Integer
    Friend Boundaries As Double()()

    Private m_Values() As Double
    ''' <summary>
    ''' There is one index per active dimension, and the flat index is the sum of index times cycle
    ''' size. For example, with 5 by 6 points, indices (2, 3) give 2*1 + 3*5 = 17.
    ''' </summary>
    Default ReadOnly Property Y_Value(ActiveIndices() As Integer) As Double
        Get
            Dim ArrayIndex As Integer
            For i = 0 To UBound(ActiveIndices)
                ArrayIndex += ActiveIndices(i) * Me.m_CycleSize(i)
            Next i
            Y_Value = Me.m_Values(ArrayIndex)
        End Get
    End Property

    Public Sub New()
        'Used when loading from xml
    End Sub


    Friend Sub Delete()
        Me.N_Xpoints = Nothing
        Me.m_CycleSize = Nothing
        Me.Boundaries = Nothing

        Me.m_Values = Nothing
    End Sub
    ' used when copying one variant to another
    Friend Sub CopySettingTo(AnotherXnyFunction As xnyFunction)
        With AnotherXnyFunction
            .m_n = Me.m_n
            .m_nActive = Me.m_nActive

            ' Every array is copied element by element, so later changes to either object do not
            ' affect the other.
            .N_Xpoints = New Integer(Me.N_Xpoints.GetUpperBound(0)) {}
            Me.N_Xpoints.CopyTo(.N_Xpoints, 0)

            .m_nVertices = Me.m_nVertices

            .m_CycleSize = New Integer(Me.m_CycleSize.GetUpperBound(0)) {}
            Me.m_CycleSize.CopyTo(.m_CycleSize, 0)

            Dim UBnd = Me.Boundaries.GetUpperBound(0)
            .Boundaries = New Double(UBnd)() {}
            For j = 0 To UBnd
                Dim BndL = Me.Boundaries(j).GetUpperBound(0)
                .Boundaries(j) = New Double(BndL) {}
                Me.Boundaries(j).CopyTo(.Boundaries(j), 0)
            Next

            .m_Values = New Double(Me.m_Values.GetUpperBound(0)) {}
            Me.m_Values.CopyTo(.m_Values, 0)
        End With
    End Sub

    'Can be used by an object that has created one to populate its own arrays of XNY values.

    'The first argument is an array of arrays holding the X values (boundaries) of each dimension,
    'and provides the information required to set up the object.

    'The second argument - a one dimensional array of the values stored at each point in the Dimensional array.
    Public Sub LoadData(ByRef BoundariesInput As Double()(), ByRef values As Double())
        ' The arrays are kept by reference, not copied. values must list the first active
        ' dimension fastest, and its length must be the product of the active point counts.
        Me.Boundaries = BoundariesInput
        Me.m_Values = values

        m_n = UBound(BoundariesInput) + 1
        ReDim N_Xpoints(Me.m_n - 1)
        Me.m_nActive = 0

        For i As Integer = 0 To Me.m_n - 1
            Me.N_Xpoints(i) = UBound(BoundariesInput(i)) + 1
            ' A dimension with a single point is inactive and takes no part in indexing or
            ' interpolation.
            If Me.N_Xpoints(i) > 1 Then Me.m_nActive += 1
        Next i

        'Now calculate the number of vertices, and call a private member to set up the cycle sizes
        m_nVertices = CInt(2 ^ Me.m_nActive)
        GetCycleSizes()

    End Sub

    ' CycleSize entities are the effective 'length' of each active dimension. In the X array (5, 6, 7, 8, 9)
    ' the length in X would be 1, in Y would be 5, and in T would be 5 * 6. This is used to obtain the 'address'
    'used to index into the array of ydata values

    Private Sub GetCycleSizes()
        ReDim Me.m_CycleSize(Me.m_nActive - 1)
        Dim ActiveDimension As Integer = -1
        Dim NVals As Integer

        For i As Integer = 0 To Me.m_n - 1
            If Me.N_Xpoints(i) > 1 Then
                ActiveDimension += 1

                If ActiveDimension = 0 Then
                    Me.m_CycleSize(ActiveDimension) = 1
                Else
                    ' NVals holds the point count of the previous active dimension, so inactive
                    ' dimensions add nothing to the cycle sizes.
                    Me.m_CycleSize(ActiveDimension) = Me.m_CycleSize(ActiveDimension - 1) * NVals
                End If
                NVals = Me.N_Xpoints(i)
            End If
        Next

    End Sub

    Public ReadOnly Property f(xArray() As Double) As Double()
        Get
            Dim MaxActiveIndex As Integer = -1
            Dim ActiveLocationArray(Me.m_nActive - 1) As LocationInOneDimension
            Dim ActiveCoordList() As Double
            Dim FullcoordList() As Double
            ' Entries 0 to n-1 hold the gradient in each dimension, and entry n holds the
            ' interpolated value.
            ReDim FullcoordList(Me.m_n)


            For i As Integer = 0 To Me.m_n - 1
                If Me.N_Xpoints(i) > 1 Then
                    MaxActiveIndex += 1

                    'Now obtain a location in the active dimension, and add it to the array of locations
                    'in active dimensions.
                    ActiveLocationArray(MaxActiveIndex) = Me.locate(xArray(i), Me.Boundaries(i))
                End If
            Next

            ActiveCoordList = Me.cubeinterpolate(ActiveLocationArray)
            ' the active coordinates always returned as a n+1 array, but the full list will be of length n.
            FullcoordList(Me.m_n) = ActiveCoordList(Me.m_nActive)
            'The procedure has to work out the coordinates that are needed for any variable in any dimension;
            'inactive dimensions keep a coordinate of zero.
            MaxActiveIndex = -1
            For i As Integer = 0 To Me.m_n - 1
                If Me.N_Xpoints(i) > 1 Then
                    MaxActiveIndex += 1
                    'The calculation below needs to specifically loop to MaxActiveIndex, not the size of ActiveCoordList

                    FullcoordList(i) = ActiveCoordList(MaxActiveIndex)
                End If
            Next
            Return FullcoordList
        End Get
    End Property

    ''' <summary>
    ''' Returns nActive+1 entries: the gradients along the active dimensions, then the value. Each
    ''' vertex is weighted by the product of (1-f) or f over the dimensions.
    ''' </summary>
    Private Function cubeinterpolate(locations() As LocationInOneDimension) As Double()
        Dim cubehash(Me.m_nActive - 1) As Boolean
        Dim c(0 To Me.m_nActive) As Double
        Dim p(Me.m_nActive - 1) As Integer
        Dim xxa(Me.m_nActive - 1) As Double

        ' cubehash works as a binary counter over the 2^nActive vertices. With 2 active dimensions
        ' it visits 00, 10, 01, 11.
        For jvert As Integer = 1 To Me.m_nVertices
            'Now loop over the dimensions, increasing the product term if cubehash is false and decreasing it if it's true
            'The location of each point in each direction is equal to the location found by the first step if
            ' cubehash is false, and the lower index + 1 if it's true.
            Dim VertexProduct As Double = 1.0
            'initialise all xxa values to 1
            For i As Integer = 0 To Me.m_nActive - 1
                xxa(i) = 1.0
            Next

            Dim CoordinateFraction As Double
            Dim CoordinateIncrement As Double
            For i As Integer = 0 To Me.m_nActive - 1

                If Not cubehash(i) Then ' need to access lower bound of element
                    p(i) = locations(i).LowerIndex
                    CoordinateFraction = 1.0 - locations(i).IntervalFraction
                    CoordinateIncrement = -1.0
                Else
                    p(i) = locations(i).LowerIndex + 1
                    CoordinateFraction = locations(i).IntervalFraction
                    CoordinateIncrement = 1.0
                End If

                VertexProduct *= CoordinateFraction

                Dim intn_less_one As Integer = Me.m_nActive - 1
                For ksum As Integer = 0 To intn_less_one
                    'the gradient term of this dimension uses the increment over the interval length,
                    'all other terms use the fraction
                    If ksum = i Then
                        ' For the gradient, this dimension's weight is replaced by its derivative,
                        ' which is -1 or +1 divided by the interval length. For example, on the
                        ' interval 2 to 4 this gives plus or minus 0.5.
                        xxa(ksum) *= CoordinateIncrement / locations(i).IntervalLength
                    Else
                        xxa(ksum) *= CoordinateFraction
                    End If
                Next ksum

            Next 'End of loop to sort out cube vertex locations and coefficients.

            ' ----- still in vertices loop
            Dim cvalue As Double = Me.Y_Value(p)
            c(Me.m_nActive) += VertexProduct * cvalue


            Dim intn_less_one_b As Integer = Me.m_nActive - 1
            For i As Integer = 0 To intn_less_one_b
                c(i) += xxa(i) * cvalue
            Next i

            'if it's not the last vertex, find the corners of the next one
            If jvert < Me.m_nVertices Then
                Dim action As Integer = 0
                ' Before the last vertex at least one flag is still False, so this carry always
                ' stops inside the array.
                While cubehash(action)
                    cubehash(action) = False
                    action += 1
                End While

                cubehash(action) = True
            End If
        Next jvert


        Return c

    End Function

    ''' <summary>
    ''' Vals must be monotonic and hold at least two points, which is true for active dimensions. A
    ''' t outside the range gives a fraction below 0 or above 1, which extrapolates from the end
    ''' interval.
    ''' </summary>
    Private Function locate(ByRef t As Double, ByRef Vals() As Double) As LocationInOneDimension
        ' Given an array Vals and a value t, returns an index j such that t is
        'between Vals(j) and Vals(j+1).
        'If t is outside the most extreme values of Vals, it will return the first or the last interval
        Dim location_in_dimension As LocationInOneDimension
        Dim jl As Integer
        Dim ju As Integer
        Dim jm As Integer

        Dim ascnd As Boolean

        ' determine if the list is in ascending or descending order
        ju = UBound(Vals)
        jl = 0
        ' The direction is judged from the end points only.
        ascnd = (Vals(ju) > Vals(jl))
        'bisect
        If ascnd Then
            While (ju - jl) > 1
                jm = Int((ju + jl) \ 2)
                If t > Vals(jm) Then
                    jl = jm
                Else
                    ju = jm
                End If
            End While
        Else
            While (ju - jl) > 1
                jm = (ju + jl) \ 2
                If t < Vals(jm) Then
                    jl = jm
                Else
                    ju = jm
                End If
            End While
        End If
        location_in_dimension.LowerIndex = jl

        'for numerical stability we calculate the distance to the lower point in this routine
        If (Vals(jl + 1) <> Vals(jl)) Then
            location_in_dimension.IntervalLength = Vals(jl + 1) - Vals(jl)
            location_in_dimension.IntervalFraction = (t - Vals(jl)) / location_in_dimension.IntervalLength
        End If

        Return location_in_dimension

    End Function

    Private Structure LocationInOneDimension
        Dim LowerIndex As Integer
        Dim IntervalFraction As Double
        Dim IntervalLength As Double
    End Structure

End Class
