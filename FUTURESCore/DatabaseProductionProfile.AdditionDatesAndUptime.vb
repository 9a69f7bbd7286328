' Scales another production profile and adds it into this one, and exposes the dates, entity
' identity, pressure arrays and uptime fractions the rest of the class relies on. When both
' profiles have identical date arrays, values are added index by index. Otherwise the other
' profile's cumulatives, well counts and capacities are sampled at this profile's dates through
' its time functions, and rates are then rebuilt or averaged per interval. Uptime is either held
' in a stored per-step fraction array or, when RatesCalculatedFromCumulatives is set, derived from
' differences in CumulativeOperatingDays, which the addition routine keeps up to date. Dates come
' either from the parent forecast run's time step array or from a local array, and the UpperBound
' setter pushes the bound to every rate/cumulative array.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.ComponentModel

Partial Public Class DatabaseProductionProfile
#Region "Sub to add another profile to me"
    ''' <summary>
    ''' Add an ANOTHER PRODUCTION PROFILE'S results to the current profile's results
    ''' i.e. production profile arithmetic (addition)
    ''' </summary>
    ''' <param name="AnotherProfile"></param>
    ''' <param name="ConstantCoefficient"></param>
    ''' <remarks></remarks>
    ''' 
    Friend Sub AddAnotherProfileToMe(ByVal AnotherProfile As DatabaseProductionProfile, ByVal ConstantCoefficient As Double)

        ' A profile with no data contributes nothing, so this profile is left exactly as it was.
        If AnotherProfile.NoDataFound Then Exit Sub
        ' Only one mix is rejected: this profile derives rates from cumulatives but the other one
        ' does not. Every other combination goes ahead.
        If RatesCalculatedFromCumulatives And AnotherProfile.RatesCalculatedFromCumulatives = False Then
            Throw New NotImplementedException("Setting RatesCalculatedFromCumulatives = FALSE needs testing. Please contact Evvezo - tel +44 20 7946 0000 or email future@vendor.example. ")
        End If

        Dim Index As Integer
        Dim UptimeFraction As Double
        Dim Rate As Double
        Dim Cumulative As Double

        ' Dates are compared element by element only when the bounds match. Any difference sends
        ' the main loop below down the sampling path instead of direct index-by-index addition.
        Dim DatesAreTheSame As Boolean = True
        If Me.UpperBound <> AnotherProfile.UpperBound Then
            DatesAreTheSame = False
        Else
            For Index = 0 To Me.UpperBound
                If Me.Dates(Index) <> AnotherProfile.Dates(Index) Then
                    DatesAreTheSame = False
                    Exit For
                End If
            Next
        End If
        If DatesAreTheSame Then

            ' Stops at UpperBound-1 because each pass writes CumulativeOperatingDays(Index+1).
            ' Each step adds combined actual volume divided by combined potential rate. Example:
            ' potentials 100 and 50 with coefficient 2 give Rate 200; actuals 1500 and 300 give
            ' 2100; so 10.5 operating days are added.
            For Index = 0 To Me.UpperBound - 1
                ' The absolute coefficient means a negative coefficient (subtraction) still counts
                ' the other profile's potential and actual volumes in the uptime ratio rather than
                ' cancelling them.
                Rate = Me.ReferenceFluidPotentialRate(Index) + Math.Abs(ConstantCoefficient) * AnotherProfile.ReferenceFluidPotentialRate(Index)
                Cumulative = Me.ReferenceFluidActualInPeriod(Index) + Math.Abs(ConstantCoefficient) * AnotherProfile.ReferenceFluidActualInPeriod(Index)
                ' A zero combined potential rate adds zero operating days for the step instead of
                ' dividing by zero.
                If Rate <> 0.0 Then UptimeFraction = Cumulative / Rate Else UptimeFraction = 0.0
                Me.CumulativeOperatingDays(Index + 1) = Me.CumulativeOperatingDays(Index) + UptimeFraction
            Next

            ' With identical dates, the per-fluid rate and cumulative arrays (indices 0 through
            ' 20) are combined directly. That leaves the per-date loop below to handle only well
            ' counts in this case.
            For index = 0 To 20
                Me.RateAndCumulativeArrays(index).AddAnotherRcaToMe(AnotherProfile.RateAndCumulativeArrays(index), ConstantCoefficient)
            Next
        End If

        For Index = 0 To Me.UpperBound
            If DatesAreTheSame Then
                ' Well counts use the signed coefficient, unlike the uptime ratio above, so a
                ' negative coefficient really subtracts wells.
                Me.ActiveWells(Index) += ConstantCoefficient * AnotherProfile.ActiveWells(Index)
                Me.AbandonedWells(Index) += ConstantCoefficient * AnotherProfile.AbandonedWells(Index)

                Me.FlowingWells(Index) += ConstantCoefficient * AnotherProfile.FlowingWells(Index)
                Me.ProducingWells(Index) += ConstantCoefficient * AnotherProfile.ProducingWells(Index)
                Me.InjectingWells(Index) += ConstantCoefficient * AnotherProfile.InjectingWells(Index)
                Me.ShutInWells(Index) += ConstantCoefficient * AnotherProfile.ShutInWells(Index)
            Else
                ' The dates differ, so the other profile is evaluated at this profile's date,
                ' passed to its f functions as an OLE Automation date number.
                Dim DateAsOaDate As Double = Me.Dates(Index).ToOADate

                With AnotherProfile.CumulativesAsXYfnsOfTime
                    Dim TimeSpanInDays As Double
                    Dim Fraction As Double
                    Dim TotalTimeSpan As TimeSpan
                    ' The last date has no following interval, so operating days are only extended
                    ' for indexes before UpperBound.
                    If Index < Me.UpperBound Then
                        TotalTimeSpan = Me.Dates(Index + 1) - Me.Dates(Index)
                        TimeSpanInDays = TotalTimeSpan.TotalDays
                        ' Potential rates are looked up by date in both profiles, because the
                        ' other profile's indexes do not line up with this profile's steps.
                        Rate = Me.ReferenceFluidPotentialRateAtDate(Me.Dates(Index)) + Math.Abs(ConstantCoefficient) * AnotherProfile.ReferenceFluidPotentialRateAtDate(Me.Dates(Index))
                        Cumulative = Me.ReferenceFluidActualInPeriod(Index) + Math.Abs(ConstantCoefficient) * AnotherProfile.ReferenceFluidActualBetweenDates(Me.Dates(Index), Me.Dates(Index + 1))
                        ' Three outcomes for the step's operating days. A nonzero potential gives
                        ' actual/potential. Zero potential and actual within 1e-6 of zero gives 0.
                        ' Real volume with zero potential counts the whole calendar interval as
                        ' operating.
                        If Rate <> 0.0 Then Fraction = Cumulative / Rate Else If Utilities.IsWithinTolerance(Cumulative, 0.0, 0.000001) Then Fraction = 0.0 Else : TotalTimeSpan = Me.Dates(Index + 1) - Me.Dates(Index) : Fraction = TotalTimeSpan.TotalDays
                        ' Capped at the calendar length so a step's uptime cannot exceed one.
                        ' Example: in a 30-day step, actual 4000 at potential 100 gives 40, which
                        ' is cut back to 30.
                        If Fraction > TimeSpanInDays Then Fraction = TimeSpanInDays
                        Me.CumulativeOperatingDays(Index + 1) = Me.CumulativeOperatingDays(Index) + Fraction
                    End If
                    ' Cumulatives are read from the other profile's cumulative-versus-time
                    ' functions at this date and added scaled. The other profile's field is named
                    ' ProducedGas where this one uses ProdGas.
                    Me.Oil.Cumulative(Index) += ConstantCoefficient * .Oil.f(DateAsOaDate)
                    Me.TotalGas.Cumulative(Index) += ConstantCoefficient * .TotalGas.f(DateAsOaDate)
                    Me.ProdGas.Cumulative(Index) += ConstantCoefficient * .ProducedGas.f(DateAsOaDate)
                    Me.LiftGas.Cumulative(Index) += ConstantCoefficient * .LiftGas.f(DateAsOaDate)
                    Me.LiftGasUsed.Cumulative(Index) += ConstantCoefficient * .LiftGasUsed.f(DateAsOaDate)
                    Me.Voidage.Cumulative(Index) += ConstantCoefficient * .Voidage.f(DateAsOaDate)
                    Me.Replacement.Cumulative(Index) += ConstantCoefficient * .Replacement.f(DateAsOaDate)
                    Me.Water.Cumulative(Index) += ConstantCoefficient * .Water.f(DateAsOaDate)
                    Me.InjectionGas.Cumulative(Index) += ConstantCoefficient * .InjectionGas.f(DateAsOaDate)
                    Me.InjectionWater.Cumulative(Index) += ConstantCoefficient * .InjectionWater.f(DateAsOaDate)
                    Me.Condensate.Cumulative(Index) += ConstantCoefficient * .Condensate.f(DateAsOaDate)
                    Me.SolutionGas.Cumulative(Index) += ConstantCoefficient * .SolutionGas.f(DateAsOaDate)
                    Me.UserDefinedFluid.Cumulative(Index) += ConstantCoefficient * .UserDefinedFluid.f(DateAsOaDate)
                    Me.Liquid.Cumulative(Index) += ConstantCoefficient * .Liquid.f(DateAsOaDate)
                    Me.PowerGenerated.Cumulative(Index) += ConstantCoefficient * .PowerGenerated.f(DateAsOaDate)
                    Me.PowerSupplied.Cumulative(Index) += ConstantCoefficient * .PowerSupplied.f(DateAsOaDate)
                    Me.PowerUsed.Cumulative(Index) += ConstantCoefficient * .PowerUsed.f(DateAsOaDate)
                    Me.GHG.Cumulative(Index) += ConstantCoefficient * .GHG.f(DateAsOaDate)
                    Me.FuelGas.Cumulative(Index) += ConstantCoefficient * .FuelGas.f(DateAsOaDate)
                    Me.FuelOil.Cumulative(Index) += ConstantCoefficient * .FuelOil.f(DateAsOaDate)
                    Me.Flare.Cumulative(Index) += ConstantCoefficient * .Flare.f(DateAsOaDate)

                    ' Well counts are sampled from the other profile's time functions in the same
                    ' way as the cumulatives.
                    Me.ActiveWells(Index) += ConstantCoefficient * .ActiveWells.f(DateAsOaDate)
                    Me.AbandonedWells(Index) += ConstantCoefficient * .AbandonedWells.f(DateAsOaDate)

                    Me.FlowingWells(Index) += ConstantCoefficient * .FlowingWells.f(DateAsOaDate)
                    Me.ProducingWells(Index) += ConstantCoefficient * .ProducingWells.f(DateAsOaDate)
                    Me.InjectingWells(Index) += ConstantCoefficient * .InjectingWells.f(DateAsOaDate)
                    Me.ShutInWells(Index) += ConstantCoefficient * .ShutInWells.f(DateAsOaDate)
                End With

                ' When rates are held independently of cumulatives, each interval gets the other
                ' profile's average calendar-day rate over that same interval, scaled. The last
                ' date has no interval and gets no rate.
                If Me.RatesCalculatedFromCumulatives = False Then
                    If Index < Me.UpperBound Then
                        With AnotherProfile
                            Me.Oil.RatePerCalendarDay(Index) += ConstantCoefficient * .Oil.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.TotalGas.RatePerCalendarDay(Index) += ConstantCoefficient * .TotalGas.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.ProdGas.RatePerCalendarDay(Index) += ConstantCoefficient * .ProdGas.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.LiftGas.RatePerCalendarDay(Index) += ConstantCoefficient * .LiftGas.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.LiftGasUsed.RatePerCalendarDay(Index) += ConstantCoefficient * .LiftGasUsed.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.Voidage.RatePerCalendarDay(Index) += ConstantCoefficient * .Voidage.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.Replacement.RatePerCalendarDay(Index) += ConstantCoefficient * .Replacement.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.Water.RatePerCalendarDay(Index) += ConstantCoefficient * .Water.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.InjectionGas.RatePerCalendarDay(Index) += ConstantCoefficient * .InjectionGas.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.InjectionWater.RatePerCalendarDay(Index) += ConstantCoefficient * .InjectionWater.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.Condensate.RatePerCalendarDay(Index) += ConstantCoefficient * .Condensate.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.SolutionGas.RatePerCalendarDay(Index) += ConstantCoefficient * .SolutionGas.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.UserDefinedFluid.RatePerCalendarDay(Index) += ConstantCoefficient * .UserDefinedFluid.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.Liquid.RatePerCalendarDay(Index) += ConstantCoefficient * .Liquid.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.PowerGenerated.RatePerCalendarDay(Index) += ConstantCoefficient * .PowerGenerated.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.PowerSupplied.RatePerCalendarDay(Index) += ConstantCoefficient * .PowerSupplied.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.PowerUsed.RatePerCalendarDay(Index) += ConstantCoefficient * .PowerUsed.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.GHG.RatePerCalendarDay(Index) += ConstantCoefficient * .GHG.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.FuelGas.RatePerCalendarDay(Index) += ConstantCoefficient * .FuelGas.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.FuelOil.RatePerCalendarDay(Index) += ConstantCoefficient * .FuelOil.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                            Me.Flare.RatePerCalendarDay(Index) += ConstantCoefficient * .Flare.AverageCalDayRateInDateRange(Me.Dates(Index), Me.Dates(Index + 1))
                        End With

                        ' Interpolated steps are marked as fully up. The setter would clamp any
                        ' value into the range 0 to 1.
                        Me.UptimeFraction(Index) = 1.0

                    End If
                End If

                ' Capacities are sampled at this date and added through
                ' RateCapacity_Add_TreatingNaNasZero. This happens on the differing-dates path
                ' whichever rate mode is in use.
                With AnotherProfile.CapacitiesAsXYfnsOfTime
                    Me.Oil.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .Oil.f(DateAsOaDate))
                    Me.TotalGas.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .TotalGas.f(DateAsOaDate))
                    Me.ProdGas.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .ProducedGas.f(DateAsOaDate))
                    Me.LiftGas.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .LiftGas.f(DateAsOaDate))
                    Me.LiftGasUsed.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .LiftGasUsed.f(DateAsOaDate))
                    Me.Voidage.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .Voidage.f(DateAsOaDate))
                    Me.Replacement.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .Replacement.f(DateAsOaDate))
                    Me.Water.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .Water.f(DateAsOaDate))
                    Me.InjectionGas.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .InjectionGas.f(DateAsOaDate))
                    Me.InjectionWater.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .InjectionWater.f(DateAsOaDate))
                    Me.Condensate.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .Condensate.f(DateAsOaDate))
                    Me.SolutionGas.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .SolutionGas.f(DateAsOaDate))
                    Me.UserDefinedFluid.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .UserDefinedFluid.f(DateAsOaDate))
                    Me.Liquid.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .Liquid.f(DateAsOaDate))
                    Me.PowerGenerated.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .PowerGenerated.f(DateAsOaDate))
                    Me.PowerSupplied.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .PowerSupplied.f(DateAsOaDate))
                    Me.PowerUsed.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .PowerUsed.f(DateAsOaDate))
                    Me.GHG.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .GHG.f(DateAsOaDate))
                    Me.FuelGas.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .FuelGas.f(DateAsOaDate))
                    Me.FuelOil.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .FuelOil.f(DateAsOaDate))
                    Me.Flare.RateCapacity_Add_TreatingNaNasZero(Index, ConstantCoefficient * .Flare.f(DateAsOaDate))

                End With
            End If
        Next

        ' In cumulative mode with differing dates, only cumulatives were added above. Each rate
        ' array (0 through 20) is therefore recalculated from its new cumulatives.
        If DatesAreTheSame = False And Me.RatesCalculatedFromCumulatives Then
            For index = 0 To 20
                Me.RateAndCumulativeArrays(index).CalculateRatePerCalendarDayArrayFromCumulatives()
            Next
        End If

    End Sub

#End Region

    ''' <summary>
    ''' The stored name is only reported by ParentRunName while no ParentRun is attached.
    ''' </summary>
    Public Sub SetParentRunName(ByVal RunName As String)
        m_ParentRunName = RunName
    End Sub


    Public ReadOnly Property ParentRunName() As String
        Get
            ' An attached run's Name takes precedence over any name set through SetParentRunName.
            If Me.ParentRun IsNot Nothing Then Return Me.ParentRun.Name Else Return m_ParentRunName
        End Get
    End Property

#Region "Facility properties, e.g. pressure"

    ''' <summary>
    ''' Returns a new array of UpperBound+1 values, metric or not. Infinity and NaN are replaced by
    ''' zero so every element is finite.
    ''' </summary>
    Public Function GetReservoirOrInPressureArray(ByVal MetricFlag As Boolean) As Double()
        Dim Values() As Double
        ReDim Values(UpperBound)
        For i As Integer = 0 To UpperBound
            If MetricFlag Then
                Values(i) = Me.ReservoirOrInPressure_Metric(i)
            Else
                Values(i) = Me.ReservoirOrInPressure(i)
            End If
            If Double.IsInfinity(Values(i)) Or Double.IsNaN(Values(i)) Then Values(i) = 0.0 'so that VBA etc. work
        Next
        Return Values
    End Function

    ''' <summary>
    ''' Same pattern as GetReservoirOrInPressureArray, for local reservoir pressure.
    ''' </summary>
    Public Function GetLocalReservoirPressureArray(ByVal MetricFlag As Boolean) As Double()
        Dim Values() As Double
        ReDim Values(UpperBound)
        For i As Integer = 0 To UpperBound
            If MetricFlag Then
                Values(i) = Me.LocalReservoirPressure_Metric(i)
            Else
                Values(i) = Me.LocalReservoirPressure(i)
            End If
            If Double.IsInfinity(Values(i)) Or Double.IsNaN(Values(i)) Then Values(i) = 0.0 'so that VBA etc. work
        Next
        Return Values
    End Function

    ''' <summary>
    ''' Same pattern again, for outlet pressure, with non-finite values written as zero.
    ''' </summary>
    Public Function GetOutPressureArray(ByVal MetricFlag As Boolean) As Double()
        Dim Values() As Double
        ReDim Values(UpperBound)
        For i As Integer = 0 To UpperBound
            If MetricFlag Then
                Values(i) = Me.OutPressure_Metric(i)
            Else
                Values(i) = Me.OutPressure(i)
            End If
            If Double.IsInfinity(Values(i)) Or Double.IsNaN(Values(i)) Then Values(i) = 0.0 'so that VBA etc. work
        Next
        Return Values
    End Function

#End Region

    ''' <summary>
    ''' Metric values are the stored pressure multiplied by ftPSItoBAR. They are computed on each
    ''' read, not stored.
    ''' </summary>
    Public ReadOnly Property LocalReservoirPressure_Metric(ByVal Index As Integer) As Double
        Get
            Return Me.LocalReservoirPressure(Index) * ftPSItoBAR
        End Get
    End Property

    Public ReadOnly Property ReservoirOrInPressure_Metric(ByVal Index As Integer) As Double
        Get
            Return Me.ReservoirOrInPressure(Index) * ftPSItoBAR
        End Get
    End Property

    Public ReadOnly Property OutPressure_Metric(ByVal index As Integer) As Double
        Get
            Return Me.OutPressure(index) * ftPSItoBAR
        End Get
    End Property

    ''' <summary>
    ''' Sizes m_Dates to the run's time step array and copies the run's values into it. Later writes
    ''' through Dates go to this local array rather than the run's.
    ''' </summary>
    Friend Sub CopyDatesArrayFromParentForecastRunTimeStepArray()
        Dim UB As Integer = Me.Entity.ParentModel.MeAsForecastRun.TimeStepArray.GetUpperBound(0)
        ReDim m_Dates(UB)
        Me.Entity.ParentModel.MeAsForecastRun.TimeStepArray.CopyTo(m_Dates, 0)
    End Sub

    Private m_DatesTakenFromParentForecastRunTimeStepArray As Boolean

    ''' <summary>
    ''' While dates are taken from the run, the getter hands back the run's own array, not a copy.
    ''' The setter stores the given array reference, marks it as possibly shared (see
    ''' DatesValuesAreReadOnly), and stops reading from the run.
    ''' </summary>
    Public Property DatesArray() As DateTime()
        Get
            If Me.DatesTakenFromParentForecastRunTimeStepArray Then
                Return Me.Entity.ParentModel.MeAsForecastRun.TimeStepArray
            Else
                Return m_Dates
            End If
        End Get
        Set(ByVal Value As DateTime())
            m_DatesArrayExternallyCreatedAndSoMayBeShared = True
            DatesTakenFromParentForecastRunTimeStepArray = False
            m_Dates = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter follows the same source choice as DatesArray. The setter always writes to the
    ''' local m_Dates.
    ''' </summary>
    Public Property Dates(ByVal Index As Integer) As DateTime
        Get
            If Me.DatesTakenFromParentForecastRunTimeStepArray Then
                Return Me.Entity.ParentModel.MeAsForecastRun.TimeStepArray(Index)
            Else
                Return m_Dates(Index)
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Each date must be strictly later than the one before it. A violation is logged as an
            ' input error and flagged, but the value is still stored.
            If Index > 0 Then
                If value <= m_Dates(Index - 1) Then
                    Dim StrMessage As String = "WARNING - In production profiles, dates must be strictly increasing, but Dates(" & Index.ToString & ") = " & value.ToFUTUREStoredDateAndTimeFormat & " while Dates(" & (Index - 1).ToString & ") = " & m_Dates(Index - 1).ToFUTUREStoredDateAndTimeFormat
                    ' Entity and run names are appended only when an entity name is available, so
                    ' the log line can be traced back to its profile.
                    If Me.EntityName <> "" Then
                        StrMessage = StrMessage & " (Entity = '" & Me.EntityName
                        If ParentRun Is Nothing Then
                            StrMessage = StrMessage & "')"
                        Else
                            StrMessage = StrMessage & "'; Spectre/Forecast = '" & Me.ParentRun.LongName & "')"
                        End If
                    End If
                    LogEntry.WriteToLog(StrMessage, False, Nothing, LogEntryTypes.Input_Error)
                    m_DatesArrayNotStrictlyIncreasing = True
                End If
            End If
            m_Dates(Index) = value
        End Set
    End Property

    Public ReadOnly Property DatesArrayNotStrictlyIncreasing() As Boolean
        Get
            Return m_DatesArrayNotStrictlyIncreasing
        End Get
    End Property

    Public ReadOnly Property DatesValuesAreReadOnly() As Boolean
        Get
            ' True when the dates belong to the parent run or were supplied from outside through
            ' DatesArray, since in either case other objects may hold the same array.
            Return (Me.DatesTakenFromParentForecastRunTimeStepArray Or m_DatesArrayExternallyCreatedAndSoMayBeShared)
        End Get
    End Property

    Public Property EntityId() As String
        Get
            ' An attached Entity overrides the stored id. The setter's value is only visible while
            ' Entity is Nothing.
            If Me.Entity Is Nothing Then Return m_EntityId Else Return Me.Entity.Id
        End Get
        Set(ByVal value As String)
            m_EntityId = value
        End Set
    End Property

    Public Property EntityName() As String
        Get
            ' Same precedence as EntityId: the attached Entity's name wins over the stored one.
            If Me.Entity Is Nothing Then Return m_EntityName Else Return Me.Entity.Name
        End Get
        Set(ByVal value As String)
            m_EntityName = value
        End Set
    End Property

    Public ReadOnly Property EntityType() As String
        Get
            ' With an Entity attached, the type is its runtime class name.
            If Me.Entity Is Nothing Then Return m_EntityType Else Return Me.Entity.GetType.Name
        End Get
    End Property

#Region "Uptime Fractions In Date Ranges"
    ''' <summary>
    ''' Time-weighted mean of the stored uptime fractions over StartDate to EndDate, counting
    ''' partial steps at both ends. Example: dates on days 1, 11 and 21 with fractions 0.5 and 1.0,
    ''' range day 6 to day 16, gives (5×0.5 + 5×1.0)/10 = 0.75.
    ''' </summary>
    Public Function AverageUptimeFractionInDateRange(ByVal StartDate As Date, ByVal EndDate As Date) As Double
        Dim Total As Double = -Double.MaxValue
        Dim OADates() As Date = Me.DatesArray
        Dim UBTimeSteps As Integer = OADates.GetUpperBound(0)
        ' A range lying wholly before the first date or after the last one returns zero.
        If EndDate <= OADates(0) Or StartDate >= OADates(UBTimeSteps) Then Return 0.0
        ' FirstIndex is the step at or before StartDate, clamped to 0 when StartDate precedes the
        ' first date.
        Dim FirstIndex As Integer = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(OADates, StartDate, False)
        If FirstIndex < 0 Then FirstIndex = 0
        Dim LastIndex As Integer = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(OADates, EndDate, False)
        ' Moves LastIndex on to the first date at or after EndDate, unless it is already the last
        ' date.
        If OADates(LastIndex) < EndDate AndAlso LastIndex < UBTimeSteps Then LastIndex += 1
        ' A range inside a single step returns that step's stored fraction directly. This path
        ' reads m_UptimeFraction rather than the UptimeFraction property.
        If LastIndex <= FirstIndex + 1 Then
            Return m_UptimeFraction(FirstIndex)
        Else
            Dim DateX As Date = OADates(FirstIndex)
            If StartDate > DateX Then DateX = StartDate
            Dim DateY As Date = OADates(FirstIndex + 1)
            ' First partial interval runs from the later of StartDate and the step's start date.
            Total = (DateY - DateX).TotalDays * m_UptimeFraction(FirstIndex)
            ' Full middle steps, each weighted by its own calendar length.
            For i As Integer = FirstIndex + 1 To LastIndex - 2
                DateX = DateY
                DateY = OADates(i + 1)
                Total += (DateY - DateX).TotalDays * m_UptimeFraction(i)
            Next
            DateX = DateY
            DateY = OADates(LastIndex)
            ' Last partial interval ends at EndDate when EndDate falls before the step's end date.
            If EndDate < DateY Then DateY = EndDate
            Total += (DateY - DateX).TotalDays * m_UptimeFraction(LastIndex - 1)

            ' Divides by the whole requested span, so any part of the range outside the dates adds
            ' days to the divisor but nothing to the total.
            Return Total / (EndDate - StartDate).TotalDays
        End If
    End Function


    ''' <summary>
    ''' Starting at the last date gives zero. An IndexOfEnd of 0 means the single step after
    ''' IndexOfStart.
    ''' </summary>
    Public Function CalendarDaysOverInterval(ByVal IndexOfStart As Integer, ByVal IndexOfEnd As Integer) As Double
        If IndexOfStart = Me.UpperBound Then Return 0.0
        If IndexOfEnd = 0 Then IndexOfEnd = IndexOfStart + 1
        Return (Me.Dates(IndexOfEnd) - Me.Dates(IndexOfStart)).TotalDays
    End Function

    ''' <summary>
    ''' A single step returns that step's fraction. Longer spans use one of two formulas. Cumulative
    ''' mode divides the change in operating days by calendar days. Otherwise it takes a
    ''' day-weighted mean, e.g. 0.5 over 10 days and 1.0 over 30 days gives 35/40 = 0.875.
    ''' </summary>
    Public Function UptimeFractionOverInterval(ByVal IndexOfStart As Integer, ByVal IndexOfEnd As Integer) As Double
        Dim Total As Double
        Dim TotalCalendarDays As Double
        Dim TimeSpanInDays As Double

        If IndexOfEnd > IndexOfStart + 1 Then
            If Me.RatesCalculatedFromCumulatives Then
                Return (Me.CumulativeOperatingDays(IndexOfEnd) - Me.CumulativeOperatingDays(IndexOfStart)) / ((Me.Dates(IndexOfEnd) - Me.Dates(IndexOfStart)).TotalDays)
            Else
                For i As Integer = IndexOfStart To IndexOfEnd - 1
                    TimeSpanInDays = (Me.Dates(i + 1) - Me.Dates(i)).TotalDays
                    Total += Me.UptimeFraction(i) * TimeSpanInDays
                    TotalCalendarDays += TimeSpanInDays
                Next
                Return Total / TotalCalendarDays
            End If
        Else
            Return Me.UptimeFraction(IndexOfStart)
        End If
    End Function

#End Region

    ''' <summary>
    ''' Flags low uptime when no step exceeds 5%. It also needs more than 10 steps above 1e-6, and
    ''' those steps must outnumber half of UpperBound. The first step over 5% ends the check with
    ''' False.
    ''' </summary>
    Public ReadOnly Property UptimeFractionsAppearToBeAnomalouslyLow() As Boolean
        Get
            Dim UptimeFraction As Double
            Dim NoOf_LT5percent_ButNOT_ltPoint0001percent_As_Never_Worth_Worrying_About As Integer
            For i As Integer = 0 To Me.UpperBound - 1
                UptimeFraction = Me.UptimeFraction(i)
                If UptimeFraction > 0.05 Then Return False
                If UptimeFraction > 1.0E-06 Then
                    NoOf_LT5percent_ButNOT_ltPoint0001percent_As_Never_Worth_Worrying_About += 1
                End If
            Next
            If NoOf_LT5percent_ButNOT_ltPoint0001percent_As_Never_Worth_Worrying_About > 10 And 2 * NoOf_LT5percent_ButNOT_ltPoint0001percent_As_Never_Worth_Worrying_About > Me.UpperBound Then Return True Else Return False
        End Get
    End Property

    Private Const ZeroThreshold As Double = 0.000001
    ''' <summary>
    ''' In cumulative mode the fraction is the change in operating days over the step's calendar
    ''' length, and the last index returns 1. In stored mode values below ZeroThreshold are zeroed
    ''' in storage, and values above 1 are returned as 1 while storage is left unchanged. The setter
    ''' clamps into the range 0 to 1.
    ''' </summary>
    Public Property UptimeFraction(ByVal Index As Integer) As Double
        Get
            If Me.RatesCalculatedFromCumulatives Then
                If Index >= Me.UpperBound Then Return 1.0
                Dim Rate As Double = Me.CumulativeOperatingDays(Index + 1) - Me.CumulativeOperatingDays(Index)
                Return Rate / (Me.Dates(Index + 1) - Me.Dates(Index)).TotalDays
            Else
                If m_UptimeFraction(Index) < ZeroThreshold Then
                    m_UptimeFraction(Index) = 0.0
                    Return m_UptimeFraction(Index)
                ElseIf m_UptimeFraction(Index) > 1.0 Then
                    Return 1.0
                Else
                    Return m_UptimeFraction(Index)
                End If
            End If
        End Get
        Set(ByVal value As Double)
            If value < 0.0 Then value = 0.0
            If value > 1.0 Then value = 1.0
            m_UptimeFraction(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Used, for example, to make convolution of GOR in Spectre much faster!
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetArray_UptimeFraction() As Double()
        ' In stored mode this returns the backing array itself, so the getter's thresholding is
        ' not applied and caller writes change the profile. In cumulative mode a new array is
        ' built through the property.
        If Me.RatesCalculatedFromCumulatives = False Then Return m_UptimeFraction
        Dim ArrayPointer() As Double
        ReDim ArrayPointer(Me.UpperBound)
        For i As Integer = 0 To Me.UpperBound
            ArrayPointer(i) = Me.UptimeFraction(i)
        Next
        Return ArrayPointer
    End Function

    <System.ComponentModel.Browsable(False)> Public ReadOnly Property ReadBeforeDatabaseWriteCompleted() As Boolean
        Get
            Return m_ReadBeforeDatabaseWriteCompleted
        End Get
    End Property


    ''' <summary>
    ''' The setter pushes the new bound to every rate/cumulative array (0 through 20) so their
    ''' bounds stay equal to the profile's.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property UpperBound() As Integer
        Get
            Return m_UpperBound
        End Get
        Set(ByVal value As Integer)
            m_UpperBound = value
            For Index As Integer = 0 To 20
                Me.RateAndCumulativeArrays(Index).UpperBound = value
            Next
        End Set
    End Property

    Public ReadOnly Property DateTimeReadFromDatabase() As DateTime
        Get
            Return m_DateTimeReadFromDatabase
        End Get
    End Property

End Class
