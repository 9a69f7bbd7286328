''' <summary>
''' Sums several random variables by taking each one at the same cumulative probability, and finds
''' by secant search the probability at which that sum reaches a target. ObjectInDistribution and
''' Distribution form a separate weighted discrete distribution, where each item covers a band of
''' cumulative weight equal to its own weight. Items go into Distribution through Add, and
''' UpdateOrdering must then run before GetObjectAtCumulativeProbability. UpdateOrdering trims the
''' array, sorts it by Value and assigns each item's cumulative lower bound, which the binary search
''' depends on.
''' </summary>
Class SetOfRandomVariables
    Friend IndividualRVs As New List(Of RandomVariable)
    Friend Name As String = "Set of probability distributions"

    Sub New(ByVal NameString As String)
        Name = NameString
    End Sub

    ''' <summary>
    ''' Every variable is taken at the same quantile, so the sum rises with AtCumProb. Variates that
    ''' come back NaN are skipped, and the total builds up in the function's implicit return
    ''' variable, which starts at 0.
    ''' </summary>
    Friend Function SumOfRVsAtCumProb(ByVal AtCumProb As Double) As Double
        Dim Variate As Double
        For Each RV As RandomVariable In IndividualRVs
            Variate = RV.InvCDF(AtCumProb)
            If Not Double.IsNaN(Variate) Then
                SumOfRVsAtCumProb += Variate
            End If
        Next
    End Function

    Friend Function CumProbForSumOfRVs(ByVal SumToMatch As Double) As Double
        Dim low, high As Double
        low = 0.001
        high = 1 - 0.001
        ' Because the sum is non-decreasing in probability, the ends 0.001 and 0.999 bound every
        ' sum the search can reach, so a target outside them fails before the search begins.
        If SumOfRVsAtCumProb(low) > SumToMatch Then
            Throw New ApplicationException("At all probability values, " & _
            "the individual distributions sum up to be greater than " & _
            "the desired total for " & Me.Name)
        End If
        If SumOfRVsAtCumProb(high) < SumToMatch Then
            Throw New ApplicationException("At all probability values, " & _
            "the individual distributions sum up to be less than " & _
            "the desired total for " & Me.Name)
        End If
        ' The search looks for p in [0.001, 0.999] with SumOfRVsAtCumProb(p) = SumToMatch and
        ' passes a tolerance of 1e-10 to the secant helper.
        CumProbForSumOfRVs = FindXsuchThatfxEqualsC_Secant( _
            New XtoYfunction(AddressOf SumOfRVsAtCumProb), SumToMatch, _
            low, high, 0.0000000001)
    End Function

    Friend Sub Delete()
        Me.IndividualRVs.Clear()
    End Sub
End Class

Class ObjectInDistribution
    Implements IComparable

    Property Weight As Double
    Property Value As Double
    Property CumulativeWeight_LowerBound As Double
    ReadOnly Property CumulativeWeight_UpperBound As Double
        Get
            ' Consecutive items tile the range from 0 to the total weight with no gaps.
            Return CumulativeWeight_LowerBound + Weight
        End Get
    End Property

    ''' <summary>
    ''' Only Value is compared, and this is the ordering Array.Sort uses in UpdateOrdering.
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Dim Other As Double = DirectCast(obj, ObjectInDistribution).Value
        If Me.Value < Other Then
            Return -1
        ElseIf Me.Value = Other Then
            Return 0
        Else
            Return 1
        End If
    End Function
End Class

Class Distribution(Of T As ObjectInDistribution)
    Private Contents() As T
    Private m_SumOfWeights As Double
    Private m_Count As Integer

    ''' <summary>
    ''' The array holds UpperBound + 1 items, and Add writes to it without a bounds check of its
    ''' own.
    ''' </summary>
    Sub New(UpperBound As Integer)
        ReDim Contents(UpperBound)
    End Sub

    Friend Sub Add(NewItem As T)
        Contents(m_Count) = NewItem
        m_Count += 1
    End Sub

    Friend Sub UpdateOrdering()
        ' Trimming to m_Count drops unfilled Nothing slots before sorting.
        ReDim Preserve Contents(m_Count - 1)
        Array.Sort(Contents)
        m_SumOfWeights = 0
        For Each Item As T In Contents
            Item.CumulativeWeight_LowerBound = m_SumOfWeights
            m_SumOfWeights += Item.Weight
        Next
    End Sub

    Friend Function GetObjectAtCumulativeProbability(CumProb As Double) As T
        If Not (CumProb >= 0 And CumProb <= 1) Then
            Throw New ApplicationException("Cumulative probability must be between 0 and 1.")
        End If
        ' For example, weights 1, 2, 1 give lower bounds 0, 1, 3 and a total of 4. CumProb 0.5
        ' gives 2; the loop goes 0/2 to 1/2, and the middle item is returned.
        Dim CumWt_Of_Interest As Double = CumProb * m_SumOfWeights
        '
        'use a binary search algorithm
        'on the array 
        'such that the array ordering is from low value to high
        'and contents(lowerIndex)cumwt<= cumwt_of_interest<contents(upperindex)cumwt 
        'and contents(upperindex-1)cumwt< cumwt_of_interest 
        'and contents(i)cumwt is strictly greater than contents(i-1)cumwt for all 0<i<=upperindex
        'lowerIndex is always less than upperindex and lowerIndex>=0
        '
        'This function then returns the value in the contents array
        'at the lowerIndex. 
        '
        Dim NewLowerIndex, NewUpperIndex, LowerIndex, UpperIndex As Integer
        NewLowerIndex = 0
        NewUpperIndex = Contents.Count - 1
        Do While NewLowerIndex < NewUpperIndex - 1
            LowerIndex = NewLowerIndex
            UpperIndex = NewUpperIndex
            '
            'Here we know:
            '
            'contents(lowerIndex)cumwt<= cumwt_of_interest<contents(upperindex)cumwt 
            'and contents(upperindex-1)cumwt< cumwt_of_interest 
            'and contents(i)cumwt is strictly greater than contents(i-1)cumwt that for all 0<i<=upperindex
            '
            NewLowerIndex = (LowerIndex + UpperIndex) \ 2
            If Contents(NewLowerIndex).CumulativeWeight_LowerBound <= CumWt_Of_Interest Then
                NewUpperIndex = UpperIndex
            Else
                NewUpperIndex = NewLowerIndex
                NewLowerIndex = LowerIndex
            End If
        Loop
        ' The loop ends with adjacent indices, and the upper item is taken only if its lower bound
        ' has been reached, so CumProb 1 returns the last item.
        If Me.Contents(NewUpperIndex).CumulativeWeight_LowerBound _
                <= CumWt_Of_Interest Then
            NewLowerIndex = NewUpperIndex
        End If

        Return Contents(NewLowerIndex)
    End Function
End Class
