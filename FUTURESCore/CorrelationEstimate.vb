' Estimates the Pearson correlation between two dated series by pairing values that fall on
' exactly the same date, and gives a weight that grows with the number of pairs.
' CalculateFromTimeSeries must run before CorrelationValue and Weight are read, and it resets the
' sample count on each call.
Imports System.ComponentModel
Imports MathNet.Numerics.Statistics

Public Class CorrelationEstimate

    Private m_CorrelationValue As Double = Double.NaN
    Private m_SampleSize As Integer = 0

    ''' <summary>
    ''' Performs a merge over both date arrays, which must each be in ascending order; TS_b only
    ''' moves forward, so an unsorted B would miss matches. Returns True only when at least two
    ''' pairs remain and the correlation is a number. Constant series give NaN and so return False.
    ''' </summary>
    Public Function CalculateFromTimeSeries(ByVal Dates_A() As Date, ByVal Values_A() As Double, ByVal Dates_B() As Date, ByVal Values_B() As Double, ByVal OmitZeros As Boolean) As Boolean
        Dim TS_a As Integer, TS_b As Integer

        Dim Got_Sample As Boolean = False
        Dim Set_A As New List(Of Double), Set_B As New List(Of Double)

        m_SampleSize = 0

        TS_b = 0

        Dim MinIndex_A As Integer = 0

        Dim MaxIndex_A As Integer = Dates_A.GetUpperBound(0)
        Dim MaxIndex_B As Integer = Dates_B.GetUpperBound(0)

        For TS_a = 0 To Dates_A.GetUpperBound(0)
            With Dates_A(TS_a)
                '
                ' Move TS_b forward to the first index providing a Date_B on or after the Date_A
                '
                Do While TS_b < MaxIndex_B
                    ' The scan stops at B's last index even if that date is still earlier, in
                    ' which case the equality test below simply fails.
                    If Dates_B(TS_b) < Dates_A(TS_a) Then
                        TS_b += 1
                    Else
                        Exit Do
                    End If
                Loop

                ' Only exact date matches form a pair. If A repeats a date, each copy pairs with
                ' the same B value.
                If Dates_B(TS_b) = Dates_A(TS_a) Then
                    With Values_A(TS_a)
                        With Values_B(TS_b)
                            ' A pair is dropped if either value is infinite or NaN, or, when
                            ' OmitZeros is set, if either value is zero.
                            If IsInfinityOrNaN(Values_A(TS_a)) Or IsInfinityOrNaN(Values_B(TS_b)) Or (OmitZeros And (Values_A(TS_a) = 0 Or Values_B(TS_b) = 0)) Then

                            Else
                                m_SampleSize += 1
                                Set_A.Add(Values_A(TS_a))
                                Set_B.Add(Values_B(TS_b))
                            End If
                        End With
                    End With
                End If
            End With

        Next

        If m_SampleSize > 1 Then
            m_CorrelationValue = Correlation.Pearson(Set_A, Set_B)
            If Not Double.IsNaN(m_CorrelationValue) Then
                Got_Sample = True
            End If
        End If

        Return Got_Sample

    End Function

    Public ReadOnly Property CorrelationValue() As Double
        Get
            Return m_CorrelationValue
        End Get
    End Property

    ''' <summary>
    ''' Weight is 1/(1 + 50/n) for n pairs: 10 pairs give about 0.167, 50 give 0.5 and 200 give 0.8.
    ''' Below two pairs the weight is 0.
    ''' </summary>
    Public ReadOnly Property Weight() As Double
        Get
            If m_SampleSize > 1 Then
                Return 1 / (1 + 50 / m_SampleSize)
            Else
                Return 0
            End If
        End Get
    End Property

End Class
