' Stores, for one fluid, a rate per calendar day, a cumulative and a rate capacity at each
' timestep of a parent production profile, and exposes them as single values, as whole arrays or
' converted to metric by one multiplying factor. When the parent says rates come from cumulatives,
' each rate is derived from the change in cumulative between neighbouring dates rather than read
' from storage. Arrays can be added together, resampled one step from another array, or copied in
' blocks. ReDimArrays must size the arrays before any indexer is used, and the parent's UpperBound
' and Dates must cover every index read. ProfileRatio divides the rates of two of these arrays
' step by step.
Option Strict On

Partial Public Class DatabaseProductionProfile

    Partial Public Class RateAndCumulativeArray

        ''' <summary>
        ''' Stores the caller's array object as the backing store without copying it, so later
        ''' writes through either reference are seen by both; the property setter is bypassed, so no
        ''' zero-rate flag changes.
        ''' </summary>
        Friend Sub SetRatePerCalendarDayArray(ByVal RateArray() As Double)
            m_RatePerCalendarDay = RateArray
        End Sub
        Friend Sub SetRateCapacityArray(ByVal RateCapacityArray() As Double)
            m_RateCapacity = RateCapacityArray
        End Sub

        ''' <summary>
        ''' Fills one step here from an interval of another array: the cumulative and the capacity
        ''' are taken at the interval start, and the rate is averaged over it. For example, start 3
        ''' and end 6 gives the date-weighted average of the other array's rates at steps 3, 4 and
        ''' 5.
        ''' </summary>
        Friend Sub ReadSingleStepFromAnotherRca(ByVal AnotherRca As RateAndCumulativeArray, ByVal AnotherStartTimeStep As Integer, ByVal AnotherEndTimeStep As Integer, ByVal MyTimeStep As Integer)
            'Rate, but usually not Cumulative can be averaged over an interval.
            Me.Cumulative(MyTimeStep) = AnotherRca.Cumulative(AnotherStartTimeStep)  ' NOT AN AVERAGE, BUT A START AT THE END OF THE PERIOD
            Me.RateCapacity(MyTimeStep) = AnotherRca.RateCapacity(AnotherStartTimeStep)
            Me.RatePerCalendarDay(MyTimeStep) = AnotherRca.RatePerCalendarDayOverInterval(AnotherStartTimeStep, AnotherEndTimeStep)
        End Sub
        ''' <summary>
        ''' The rate and capacity at index i describe the interval from i to i+1, so reaching
        ''' TimeStep closes interval TimeStep-1, and that earlier slot is the one that gets added
        ''' to. At step 0 there is no earlier interval, and the previous cumulative stays 0.
        ''' </summary>
        Friend Sub AddAnotherRcaToMeAtGivenTimeStep(ByVal AnotherRca As RateAndCumulativeArray, ByVal TimeStep As Integer, Optional ByVal ConstantCoefficient As Double = 1.0)
            ' NB its is assumed that all RatesPerCalendarDay, Cumulatives and RateCapacitys are DRY if producing FLUIDS, regardless of the StreamPhases of the ProductionStreams
            Dim myPreviousCum As Double
            If TimeStep > 0 Then
                myPreviousCum = AnotherRca.Cumulative(TimeStep - 1)
            End If
            ' Adds only the other array's increment at this step. With Cum(3)=60, Cum(4)=100 and
            ' coefficient 0.5, Me.Cumulative(4) rises by 20. The add goes through the property
            ' setter, so a nonzero result clears HasAllZeroCumulatives.
            Me.Cumulative(TimeStep) += (ConstantCoefficient * (AnotherRca.Cumulative(TimeStep) - myPreviousCum))
            If TimeStep > 0 Then
                Me.RateCapacity_Add_TreatingNaNasZero(TimeStep - 1, ConstantCoefficient * AnotherRca.RateCapacity(TimeStep - 1))
            End If
            ' Stored rates are skipped when rates are derived from cumulatives, because the getter
            ' would ignore them. The sum is written to the backing field directly, so the
            ' zero-rate flag is not touched.
            If Not Me.ParentProfile.RatesCalculatedFromCumulatives And TimeStep > 0 Then
                Me.m_RatePerCalendarDay(TimeStep - 1) += ConstantCoefficient * AnotherRca.RatePerCalendarDay(TimeStep - 1)
            End If
        End Sub
        ''' <summary>
        ''' Adds the whole of another array, scaled, at every index from 0 to the parent's
        ''' UpperBound; both arrays must reach that bound. A coefficient of -1 subtracts. The other
        ''' array's rate is read through its property, so it may be derived from cumulatives and has
        ''' NaN and infinity already turned into 0.
        ''' </summary>
        Friend Sub AddAnotherRcaToMe(ByVal AnotherRca As RateAndCumulativeArray,
      ByVal ConstantCoefficient As Double)

            For Index As Integer = 0 To ParentProfile.UpperBound
                Me.Cumulative(Index) += ConstantCoefficient * AnotherRca.Cumulative(Index)
                ' A NaN capacity in the other array adds nothing instead of turning this slot into
                ' NaN.
                Me.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * AnotherRca.RateCapacity(Index))
                m_RatePerCalendarDay(Index) += ConstantCoefficient * AnotherRca.RatePerCalendarDay(Index)
            Next Index

        End Sub

        Public ReadOnly Property ParentProfile() As DatabaseProductionProfile
            Get
                ParentProfile = m_ParentProfile
            End Get
        End Property

        ''' <summary>
        ''' This is this array's own bound, set by ReDimArrays. It can differ from
        ''' ParentProfile.UpperBound, which the whole-array methods loop to.
        ''' </summary>
        Friend Property UpperBound() As Integer
            Get
                UpperBound = m_UpperBound
            End Get
            Set(ByVal UBND As Integer)
                m_UpperBound = UBND
            End Set
        End Property
        Friend Sub SetFieldToMetricFactor(ByVal NewValue As Double)
            ' Written as Not (> 0) so that NaN is rejected along with zero and negative values.
            If Not (NewValue > 0) Then
                Throw New System.ApplicationException("RateAndCumulativeArray field to metric factor must be > 0. Please contact Product Support - tel +44 20 7946 0000 or email support@vendor.example. ")
            Else
                m_FieldToMetricFactor = NewValue
            End If
        End Sub
        Public ReadOnly Property FieldToMetricFactor() As Double
            Get
                Return m_FieldToMetricFactor
            End Get
        End Property

        ''' <summary>
        ''' Each metric accessor multiplies the field value by the one factor, so a NaN capacity
        ''' stays NaN after conversion.
        ''' </summary>
        Public Function RateCapacity_Metric(ByVal Index As Integer) As Double
            Return m_FieldToMetricFactor * Me.RateCapacity(Index)
        End Function
        Public Function RatePerCalendarDay_Metric(ByVal Index As Integer) As Double
            Return m_FieldToMetricFactor * RatePerCalendarDay(Index)
        End Function
        Public Function RatePerProductionDay_Metric(ByVal Index As Integer) As Double
            Return m_FieldToMetricFactor * RatePerProductionDay(Index)
        End Function

        Public Function GetArray_RateCapacity_Metric() As Double()  ' nb checks that a valid
            ' databaseproductionprofile has been specified
            ' using .no data found boolean method
            Dim ReturnArray() As Double
            ' Returns Nothing when the parent has no data. Otherwise it builds a new array
            ' covering 0 to the parent's UpperBound.
            If ParentProfile.NoDataFound = True Then
                GetArray_RateCapacity_Metric = Nothing
                Exit Function
            End If
            Dim UpperBoundLocal As Integer = ParentProfile.UpperBound
            ReDim ReturnArray(0 To UpperBoundLocal)
            Dim MetricConversion As Double = Me.FieldToMetricFactor
            Dim Index As Integer
            For Index = 0 To UpperBoundLocal
                ReturnArray(Index) = MetricConversion * Me.RateCapacity(Index)
            Next Index
            Return ReturnArray
        End Function
        Public Function GetArray_Cumulative_Metric() As Double()
            Dim ReturnArray() As Double
            If ParentProfile.NoDataFound = True Then
                GetArray_Cumulative_Metric = Nothing
                Exit Function
            End If
            Dim UpperBound_Local As Integer = ParentProfile.UpperBound
            ReDim ReturnArray(0 To UpperBound_Local)
            Dim MetricConversion As Double = Me.FieldToMetricFactor
            Dim Index As Integer
            For Index = 0 To UpperBound_Local
                ReturnArray(Index) = MetricConversion * Me.Cumulative(Index)
            Next Index
            Return ReturnArray
        End Function
        ''' <summary>
        ''' Reads the backing array directly, which gives the same value as the Cumulative property
        ''' getter.
        ''' </summary>
        Public Function Cumulative_Metric(ByVal Index As Integer) As Double
            Return m_Cumulative(Index) * m_FieldToMetricFactor
        End Function
        Public Function GetArray_RatePerCalendarDay_Metric(Optional ByVal MustBeNonNegative As Boolean = False) As Double()
            Dim ReturnArray() As Double
            If ParentProfile.NoDataFound = True Then
                GetArray_RatePerCalendarDay_Metric = Nothing
                Exit Function
            End If
            Dim UpperBoundLocal As Integer = ParentProfile.UpperBound
            ReDim ReturnArray(0 To UpperBoundLocal)
            Dim SingleOutput As Double
            Dim Index As Integer

            ' When the flag is set, negative metric rates are clamped to 0. NaN and infinity have
            ' already been made 0 by RatePerCalendarDay.
            If MustBeNonNegative = True Then
                For Index = 0 To UpperBoundLocal
                    SingleOutput = Me.RatePerCalendarDay_Metric(Index)
                    If SingleOutput < 0 Then SingleOutput = 0
                    ReturnArray(Index) = SingleOutput
                Next Index
            Else ' negative rates allowed
                For Index = 0 To UpperBoundLocal
                    ReturnArray(Index) = Me.RatePerCalendarDay_Metric(Index)
                Next Index
            End If
            Return ReturnArray
        End Function
        ''' <summary>
        ''' Same shape as the calendar-day builder, but each rate is divided by the parent's uptime
        ''' fraction before metric conversion.
        ''' </summary>
        Public Function GetArray_RatePerProductionDay_Metric(Optional ByVal MustBeNonNegative As Boolean = False) As Double()
            Dim ReturnArray() As Double
            If ParentProfile.NoDataFound = True Then
                GetArray_RatePerProductionDay_Metric = Nothing
                Exit Function
            End If

            Dim UpperBoundLocal As Integer = ParentProfile.UpperBound
            ReDim ReturnArray(0 To UpperBoundLocal)
            Dim SingleOutput As Double
            Dim Index As Integer

            If MustBeNonNegative = True Then
                For Index = 0 To UpperBoundLocal
                    SingleOutput = Me.RatePerProductionDay_Metric(Index)
                    If SingleOutput < 0 Then SingleOutput = 0
                    ReturnArray(Index) = SingleOutput
                Next Index
            Else ' negative rates allowed
                For Index = 0 To UpperBoundLocal
                    ReturnArray(Index) = Me.RatePerProductionDay_Metric(Index)
                Next Index
            End If
            Return ReturnArray
        End Function

        ''' <summary>
        ''' Field-unit production-day rates, clamped to non-negative only when asked.
        ''' </summary>
        Public Function GetArray_RatePerProductionDay(Optional ByVal MustBeNonNegative As Boolean = False) As Double()
            Dim ReturnArray() As Double
            If ParentProfile.NoDataFound = True Then
                GetArray_RatePerProductionDay = Nothing
                Exit Function
            End If
            Dim UpperBoundLocal As Integer = ParentProfile.UpperBound
            ReDim ReturnArray(0 To UpperBoundLocal)
            Dim SingleOutput As Double
            Dim Index As Integer

            If MustBeNonNegative = True Then
                For Index = 0 To UpperBoundLocal
                    SingleOutput = Me.RatePerProductionDay(Index)
                    If SingleOutput < 0 Then SingleOutput = 0
                    ReturnArray(Index) = SingleOutput
                Next Index
            Else ' negative rates allowed
                For Index = 0 To UpperBoundLocal
                    ReturnArray(Index) = Me.RatePerProductionDay(Index)
                Next Index

            End If
            Return ReturnArray
        End Function

        ''' <summary>
        ''' Field-unit calendar-day rates. These go through the getter, so derived rates and NaN
        ''' cleanup apply here as well.
        ''' </summary>
        Public Function GetArray_RatePerCalendarDay(Optional ByVal MustBeNonNegative As Boolean = False) As Double()
            Dim ReturnArray() As Double
            If ParentProfile.NoDataFound = True Then
                GetArray_RatePerCalendarDay = Nothing
                Exit Function
            End If
            Dim UpperBoundLocal As Integer = ParentProfile.UpperBound
            ReDim ReturnArray(0 To UpperBoundLocal)
            Dim SingleOutput As Double
            Dim Index As Integer
            If MustBeNonNegative Then
                For Index = 0 To UpperBoundLocal
                    SingleOutput = Me.RatePerCalendarDay(Index)
                    If SingleOutput < 0 Then SingleOutput = 0
                    ReturnArray(Index) = SingleOutput
                Next Index
            Else ' negative rates allowed
                For Index = 0 To UpperBoundLocal
                    ReturnArray(Index) = Me.RatePerCalendarDay(Index)
                Next Index
            End If
            Return ReturnArray
        End Function
        ''' <summary>
        ''' Always passes False, so negative rates reach the caller unchanged.
        ''' </summary>
        Public Function GetRateArray(ByVal ShowProdDayNotCalDay As Boolean, ByVal MetricFlag As Boolean) As Double()
            If MetricFlag Then
                If ShowProdDayNotCalDay Then
                    Return GetArray_RatePerProductionDay_Metric(False)
                Else
                    Return GetArray_RatePerCalendarDay_Metric(False)
                End If
            Else
                If ShowProdDayNotCalDay Then
                    Return GetArray_RatePerProductionDay(False)
                Else
                    Return GetArray_RatePerCalendarDay(False)
                End If
            End If

        End Function
        Public Function GetCumArray(ByVal MetricFlag As Boolean) As Double()
            If MetricFlag Then
                Return GetArray_Cumulative_Metric()
            Else
                ' The field path returns the backing array itself, not a copy, so writes by the
                ' caller change this object. Unlike the metric path, it does not check
                ' NoDataFound, and its length follows this array's own bound.
                Return Me.m_Cumulative
            End If
        End Function
        Public Function GetRateCapacityArray(ByVal MetricFlag As Boolean) As Double()
            If MetricFlag Then
                Return GetArray_RateCapacity_Metric()
            Else
                ' Returns the live backing array in field units. It is Nothing if the capacities
                ' were never allocated or set.
                Return m_RateCapacity
            End If
        End Function
        Public Function RatePerCalendarDayOverInterval(ByVal IndexOfStart As Integer, ByVal IndexOfEnd As Integer) As Double
            ' NB Regardless of Stream Type - WetGas, DryGas, OIL or WATER the returned rates are DRY, and have been derived even if RatesAreCalculated from cumulatives (see NB MATHS BELOW)
            If IndexOfEnd > IndexOfStart + 1 Then
                ' Averaging applies only when the interval spans more than one step, that is when
                ' end exceeds start+1. Otherwise the single-step rate at the start index is
                ' returned.
                If ParentProfile.RatesCalculatedFromCumulatives Then
                    ' NB MATHS
                    ' Total production over period starting at t0 - Cum(t0) and ending at t1 is cum(t1) - cum(t0)
                    ' Averaged daily rate = (cum(t1) - cum(t0))/(t1-t0)
                    Return (Cumulative(IndexOfEnd) - Cumulative(IndexOfStart)) / (ParentProfile.Dates(IndexOfEnd) - ParentProfile.Dates(IndexOfStart)).TotalDays
                Else
                    'Averaged daily rate is simply a weighted average that takes into account the possibility that the intervals between cumulative dates may differ
                    Dim SubIntervalRate As Double
                    Dim TotalWeightedRate As Double
                    Dim SubIntervalDurationInQuestion As Double
                    Dim SumOfSubIntervalDurations As Double
                    Dim Index As Integer
                    ' Weights each stored sub-interval rate by its length in days. For example, a
                    ' rate of 10 over 30 days and a rate of 20 over 60 days gives (300+1200)/90,
                    ' about 16.67.
                    For Index = IndexOfStart To IndexOfEnd - 1
                        SubIntervalDurationInQuestion = (ParentProfile.Dates(Index + 1) - ParentProfile.Dates(Index)).TotalDays
                        SubIntervalRate = RatePerCalendarDay(Index)
                        TotalWeightedRate += SubIntervalRate * SubIntervalDurationInQuestion
                        SumOfSubIntervalDurations += SubIntervalDurationInQuestion
                    Next Index
                    Return TotalWeightedRate / SumOfSubIntervalDurations
                End If
            Else
                Return Me.RatePerCalendarDay(IndexOfStart)
            End If
        End Function

        ''' <summary>
        ''' As the Default property, rca(i) means this rate; ProfileRatio.Value depends on this. The
        ''' rate at index i covers the interval from Dates(i) to Dates(i+1).
        ''' </summary>
        Default Public Property RatePerCalendarDay(ByVal Index As Integer) As Double
            ' NB Regardless of Stream Type - WetGas, DryGas, OIL or WATER the returned rates are DRY, and have been derived even if RatesAreCalculated from cumulatives (see NB MATHS BELOW)
            Get
                If ParentProfile.RatesCalculatedFromCumulatives Then
                    ' The last index, or any index beyond it, has no later cumulative to
                    ' difference against, so it yields 0.
                    If Index >= UpperBound Then
                        Return 0
                    Else
                        ' NB MATHS
                        ' total production starting at t0 - Cum(t0) and ending at t1 is cum(t1) - cum(t0)
                        ' Averaged daily rate = (cum(t1) - cum(t0))/(t1-t0)
                        RatePerCalendarDay = (Cumulative(Index + 1) - Cumulative(Index)) / (ParentProfile.Dates(Index + 1) - ParentProfile.Dates(Index)).TotalDays
                    End If
                Else
                    RatePerCalendarDay = m_RatePerCalendarDay(Index)
                End If
                ' A zero-day interval, 0/0 or a stored NaN would otherwise be returned as a
                ' non-finite rate; all of these come out as 0.
                If Double.IsInfinity(RatePerCalendarDay) Or Double.IsNaN(RatePerCalendarDay) Then
                    RatePerCalendarDay = 0.0#
                End If
            End Get
            Set(ByVal value As Double)
                ' Writes storage even when rates are derived from cumulatives, in which case the
                ' getter ignores the stored value.
                m_RatePerCalendarDay(Index) = value
                ' This flag only ever changes from True to False here; the first nonzero rate
                ' clears it.
                If m_HasAllZeroRates = True Then
                    If value <> 0 Then m_HasAllZeroRates = False
                End If
            End Set
        End Property

        ''' <summary>
        ''' Converts the calendar-day rate to a rate per producing day. For example, 80 per calendar
        ''' day with uptime 0.8 gives 100. A zero uptime returns the calendar rate rather than
        ''' dividing by zero.
        ''' </summary>
        Public Function RatePerProductionDay(ByVal Index As Integer) As Double
            Dim UptimeFraction As Double = ParentProfile.UptimeFraction(Index)
            If UptimeFraction <> 0 Then
                Return RatePerCalendarDay(Index) / UptimeFraction
            Else
                Return (RatePerCalendarDay(Index))
            End If
        End Function
        Public Property Cumulative(ByVal Index As Integer) As Double
            Get
                Return m_Cumulative(Index)
            End Get
            Set(ByVal value As Double)
                ' The first nonzero write clears HasAllZeroCumulatives; nothing here sets it back
                ' to True.
                If HasAllZeroCumulatives = True Then
                    If value <> 0 Then HasAllZeroCumulatives = False
                End If

                m_Cumulative(Index) = value
            End Set
        End Property

        ''' <summary>
        ''' A NaN increment is skipped, but a slot that already holds NaN stays NaN.
        ''' </summary>
        Public Sub RateCapacity_Add_TreatingNaNasZero(ByVal Index As Integer, ByVal ValToAdd As Double)
            If Double.IsNaN(ValToAdd) Then
                ValToAdd = 0
            End If
            m_RateCapacity(Index) += ValToAdd
        End Sub
        Public Property RateCapacity(ByVal Index As Integer) As Double
            Get
                ' Unallocated capacities read as NaN, the same marker used for an unspecified
                ' value.
                If m_RateCapacity Is Nothing Then
                    Return Double.NaN
                Else
                    Return m_RateCapacity(Index)
                End If
            End Get
            Set(ByVal value As Double)
                ' Only a value that is neither NaN nor zero counts as a real capacity and clears
                ' HasUnspecifiedRateCapacity.
                If HasUnspecifiedRateCapacity = True Then
                    If Double.IsNaN(value) = True Or value = 0 Then
                    Else    ' we have now set the capacity to an actual value
                        HasUnspecifiedRateCapacity = False
                    End If
                End If

                m_RateCapacity(Index) = value
                ' Any NaN write sets RateCapacityHasNaNValues; nothing here clears it.
                If Double.IsNaN(value) Then RateCapacityHasNaNValues = True
            End Set
        End Property

        ''' <summary>
        ''' Set back to True by a non-preserving ReDimArrays, and copied across by CopyArraysTo.
        ''' </summary>
        Public HasUnspecifiedRateCapacity As Boolean = True  '= TRUE IF THE TIMESTEPS TO WHICH IT APPLIES STILL
        ' HAVE NO SPECIFIED OR CALCULATED VALUES ASSIGNED
        Public RateCapacityHasNaNValues As Boolean = False ' = TRUE IF THE TIMESTEPS TO WHICH IT APPLIES HAS NaN VALUES ELSEWHERE
        ''' <summary>
        ''' Cleared by the Cumulative setter only; direct writes to m_Cumulative leave it as it is.
        ''' </summary>
        Public HasAllZeroCumulatives As Boolean = True              '= TRUE IF THIS ARRAY HAS ALWAYS BEEN ZERO SINCE THE LAST CALIBRATION
        ''' <summary>
        ''' Cleared by the RatePerCalendarDay setter only.
        ''' </summary>
        Private m_HasAllZeroRates As Boolean = True         ' = TRUE IF THIS ARRAY HAS ALWAYS BEEN ZERO SINCE THE LAST CALIBRATION FOR RATES

        Friend CapacityFlag As Boolean = True   ' FALSE IF IT IS INSUFFICIENTLY INFORMED TO BE LOADED AS THE
        ' PRIMARY SOURCE OF RATECAPACITYCUMULATIVECONSTRAINT DATA

        Friend DatabaseReadWriteFlag As Boolean = True

        ''' <summary>
        ''' With Preserve, existing values up to the new bound are kept and anything beyond it is
        ''' dropped. Without Preserve, all three arrays come back zero-filled and
        ''' HasUnspecifiedRateCapacity is reset; the zero flags are left unchanged. Both paths
        ''' update UpperBound.
        ''' </summary>
        Public Sub ReDimArrays(ByVal NewUpperBound As Integer, Optional ByVal Preserve As Boolean = False)
            If Preserve Then
                ReDim Preserve m_RatePerCalendarDay(0 To NewUpperBound)
                ReDim Preserve m_Cumulative(0 To NewUpperBound)
                ReDim Preserve m_RateCapacity(0 To NewUpperBound)
            Else
                ReDim m_RatePerCalendarDay(0 To NewUpperBound)
                ReDim m_Cumulative(0 To NewUpperBound)
                ReDim m_RateCapacity(0 To NewUpperBound)
                HasUnspecifiedRateCapacity = True ' this remains true until something other than blanks is placed in one of the fields.
            End If
            m_UpperBound = NewUpperBound
        End Sub

        ''' <summary>
        ''' Index 0 is kept. An UpperBound of 0 makes the loop do nothing.
        ''' </summary>
        Public Sub SetAllValuesExceptFirstToZero()
            Dim Index As Integer
            For Index = 1 To UpperBound
                m_Cumulative(Index) = 0
                m_RatePerCalendarDay(Index) = 0
                ' Goes through the setter, so writing zero does not clear
                ' HasUnspecifiedRateCapacity.
                Me.RateCapacity(Index) = 0
            Next Index
        End Sub

        Public Sub New(ByVal Fluid_Name As String, ByVal Parent_Profile As DatabaseProductionProfile, ByVal Gas_Flag As Boolean)
            m_FluidName = Fluid_Name
            m_ParentProfile = Parent_Profile
            m_GasFlag = Gas_Flag
            ' The gas flag chooses which conversion constant to start with; SetFieldToMetricFactor
            ' can replace it later.
            If m_GasFlag Then m_FieldToMetricFactor = ftKSCFtoKM3 Else m_FieldToMetricFactor = ftSTBtoM3 ' converts gas and oil field quantities to metric equivalents
        End Sub

        ''' <summary>
        ''' Copies a block of length entries from all three arrays. The start indexes are checked
        ''' here, while the end of the source block, sourceIndex+length-1, must still lie within
        ''' this array for Array.Copy to succeed.
        ''' </summary>
        Friend Sub CopyArraysTo(ByVal destinationRCArray As RateAndCumulativeArray,
                            ByVal sourceIndex As Integer, ByVal destinationIndex As Integer, ByVal length As Integer)
            If destinationRCArray Is Nothing Then Throw New ApplicationException("Error encountered copying rate and cumulative array. Specified destination rate and cumulative array is Nothing.")
            If sourceIndex < 0 Or sourceIndex > Me.UpperBound Then Throw New ApplicationException("Error encountered copying rate and cumulative array. Specified sourceIndex is out of bounds.")
            If destinationIndex < 0 Or destinationIndex > destinationRCArray.UpperBound Then Throw New ApplicationException("Error encountered copying rate and cumulative array. Specified destinationIndex is out of bounds.")

            ' For example, a destination bound of 9 with destinationIndex 8 and length 5 needs
            ' index 12, so the destination grows to 12 and keeps its existing values.
            Dim lastRequiredIndex As Integer = destinationIndex + length - 1
            If destinationRCArray.UpperBound < lastRequiredIndex Then
                destinationRCArray.ReDimArrays(lastRequiredIndex, Preserve:=True)
            End If

            With destinationRCArray
                Array.Copy(Me.m_RatePerCalendarDay, sourceIndex, .m_RatePerCalendarDay, destinationIndex, length)
                Array.Copy(Me.m_Cumulative, sourceIndex, .m_Cumulative, destinationIndex, length)
                Array.Copy(Me.m_RateCapacity, sourceIndex, .m_RateCapacity, destinationIndex, length)
                ' Only the unspecified-capacity flag is carried over; the other flags keep their
                ' destination values.
                .HasUnspecifiedRateCapacity = Me.HasUnspecifiedRateCapacity
            End With

        End Sub

    End Class

    ''' <summary>
    ''' Holds references to two rate arrays and divides the numerator's rates by the denominator's
    ''' at each step. The parent profile and bounds are taken from the numerator.
    ''' </summary>
    Public Class ProfileRatio

        Private m_Numerator As RateAndCumulativeArray
        Private m_Denominator As RateAndCumulativeArray

        Public Sub New(ByVal Numerator_ As RateAndCumulativeArray, ByVal Denominator_ As RateAndCumulativeArray)
            m_Numerator = Numerator_
            m_Denominator = Denominator_
        End Sub

        ''' <summary>
        ''' Releases both references; Value and GetArray need them to be set.
        ''' </summary>
        Public Sub Delete()
            m_Numerator = Nothing
            m_Denominator = Nothing
        End Sub

        Public ReadOnly Property ParentProfile() As DatabaseProductionProfile
            Get
                ParentProfile = m_Numerator.ParentProfile
            End Get
        End Property

        ''' <summary>
        ''' Uses the Default property, so these are calendar-day rates, derived from cumulatives
        ''' where the parent requires it. A zero denominator gives 0; 50 over 200 gives 0.25.
        ''' </summary>
        Public Function Value(ByVal Index As Integer) As Double
            Dim Answer As Double
            Dim Denominator As Double = m_Denominator(Index)
            If Denominator = 0 Then
                Answer = 0
            Else
                Answer = m_Numerator(Index) / Denominator
            End If
            If Double.IsNaN(Answer) Or Double.IsInfinity(Answer) Then Answer = 0.0#
            Return Answer
        End Function
        ''' <summary>
        ''' A NaN MetricMultiplierIfDifferent means the metric path uses the field multiplier too.
        ''' The result covers 0 to the numerator parent's UpperBound, and is Nothing when that
        ''' parent has no data.
        ''' </summary>
        Public Function GetArray(ByVal MetricFlag As Boolean, Optional ByVal FieldMultiplier As Double = 1.0, Optional ByVal MetricMultiplierIfDifferent As Double = Double.NaN) As Double()
            If m_Numerator.ParentProfile.NoDataFound = True Then
                Return Nothing
            Else
                If Double.IsNaN(MetricMultiplierIfDifferent) Then MetricMultiplierIfDifferent = FieldMultiplier
                Dim UpperBound As Integer = m_Numerator.ParentProfile.UpperBound
                Dim ReturnArray(0 To UpperBound) As Double
                If MetricFlag Then
                    Dim Index As Integer
                    For Index = 0 To UpperBound
                        ReturnArray(Index) = Me.Value_Metric(Index) * MetricMultiplierIfDifferent
                    Next Index
                Else    ' NOT METRIC, ie. field
                    Dim Index As Integer
                    For Index = 0 To UpperBound
                        ReturnArray(Index) = Me.Value(Index) * FieldMultiplier
                    Next Index
                End If
                Return ReturnArray
            End If
        End Function
        ''' <summary>
        ''' Each side is scaled by its own factor, so the result equals Value when both factors
        ''' match and differs by their quotient otherwise. The component rates have already had NaN
        ''' and infinity turned into 0 by RatePerCalendarDay.
        ''' </summary>
        Public Function Value_Metric(ByVal Index As Integer) As Double
            Dim Answer As Double
            Dim Denominator As Double = m_Denominator.RatePerCalendarDay_Metric(Index)
            If Denominator = 0 Then
                Answer = 0
            Else
                Answer = m_Numerator.RatePerCalendarDay_Metric(Index) / Denominator
            End If
            Return Answer
        End Function

    End Class

End Class
