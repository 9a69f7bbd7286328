' Loads a production profile from a record set of dated cumulative rows, then offers two
' adjustments that work on the arrays that load fills. ReadPropertiesFromRecordSet walks the rows
' twice. The first pass fills dates, cumulatives, operating days, pressures, well counts and
' capacities, carrying the previous row's cumulative forward where a field is null. The second
' pass derives per-calendar-day rates and uptime from differences between consecutive rows, and
' any stored database value takes precedence. SetUnitWellCountsFromRates and
' EnsureNonZeroOperatingDaysWhenOperating act only when there is no parent run or it is not a
' forecast. They fill in unit well counts and repair operating days where the reference fluid
' shows activity, and the second also depends on the RatesCalculatedFromCumulatives flag that the
' load may clear.
Partial Public Class DatabaseProductionProfile

    Public Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet)

        ' Each ...00 variable holds the previous row's cumulative for its fluid and starts at
        ' zero, so a null in the first row reads as zero and a null on a later row repeats the
        ' last known value.
        Dim Oil00, Cond00, Gas00, SolnGas00, LiftGas00, LiftGasUsed00 As Double
        Dim Voidage00, Replacement00, Water00, InjectionGas00, InjectionWater00 As Double
        Dim FuelGas00, FuelOil00, Flare00 As Double
        Dim UserFluid00, PowerSupplied00, PowerUsed00, PowerGenerated00, GHG00 As Double

        ' The ...01 variables hold the rate for the period from the current row to the next,
        ' computed in the second pass; Days01 is that period's calendar length.
        Dim Days01, Oil01, Cond01, Gas01, SolnGas01, LiftGas01, LiftGasUsed01 As Double
        Dim Voidage01, Replacement01, Water01, InjectionGas01, InjectionWater01 As Double
        Dim UserFluid01, PowerSupplied01, PowerUsed01, PowerGenerated01, GHG01 As Double
        Dim FuelGas01, FuelOil01, Flare01 As Double
        Dim DeltaDaysOper, Delta As Double

        ' -1 means no row has yet had a positive OperatingDays value.
        Dim FirstNonZeroOperatingDaysPoint As Integer = -1

        m_DateTimeReadFromDatabase = Now()
        ' MaxValue is the "not yet found" marker tested in the first pass; it stays MaxValue if no
        ' row ever shows production or injection.
        m_DateOfFirstProductionOrInjectionData = Date.MaxValue
        m_DateOfLastProductionOrInjectionData = Date.MinValue

        ' An empty record set leaves the arrays untouched and only sets the no-data flag.
        If RS.EOF Then
            m_NoDataFound = True
            Exit Sub
        Else
            m_NoDataFound = False
        End If

        ' Arrays are sized from RecordCount, so that count must match the rows the first pass
        ' walks or indexing runs past UB; CumOperDays keeps the raw database operating days beside
        ' the adjusted CumulativeOperatingDays series.
        Dim UB = RS.RecordCount - 1
        ReDimArrays(UB, False)
        Dim CumOperDays(UB) As Double

        RS.MoveFirst()
        Dim j% = -1
        Do Until RS.EOF
            j = j + 1
            Dates(j) = CDate(RS.Fields("DatePoint").Value)
            ' Dates must rise strictly, and an equal or earlier date aborts the load; this also
            ' guarantees that every period divided by in the second pass has a positive length.
            If j > 0 AndAlso Dates(j) <= Dates(j - 1) Then
                Throw New ApplicationException(ParentRun.LongName & " - " & EntityName & "  " &
                                               "Duplicate dates in the CumulativeAndPressures database table. " &
                                               "This is probably a consequence of variants of the name with " &
                                               "differences in upper/lower case.  Please reload the data for '" &
                                               ParentRun.LongName & "' (this version of FUTURES can detect and " &
                                               "usually solve the problem).")
            End If

            ' A null cumulative falls back to the previous row's value, meaning no change in that
            ' period; e.g. Oil 500 followed by null gives 500 again.
            Oil.Cumulative(j) = RemoveDBNulls(RS.Fields("Oil").Value, Oil00)
            Condensate.Cumulative(j) = RemoveDBNulls(RS.Fields("Condensate").Value, Cond00)
            TotalGas.Cumulative(j) = RemoveDBNulls(RS.Fields("Gas").Value, Gas00)
            SolutionGas.Cumulative(j) = RemoveDBNulls(RS.Fields("SolutionGas").Value, SolnGas00)
            LiftGas.Cumulative(j) = RemoveDBNulls(RS.Fields("LiftGas").Value, LiftGas00)
            LiftGasUsed.Cumulative(j) = RemoveDBNulls(RS.Fields("LiftGasUsed").Value, LiftGasUsed00)
            Voidage.Cumulative(j) = RemoveDBNulls(RS.Fields("Voidage").Value, Voidage00)
            Replacement.Cumulative(j) = RemoveDBNulls(RS.Fields("Replacement").Value, Replacement00)
            ' ProdGas has no carried value: a null falls back to total gas minus lift gas on the
            ' same row, e.g. 900 - 150 = 750.
            ProdGas.Cumulative(j) = RemoveDBNulls(RS.Fields("ProducedGas").Value, TotalGas.Cumulative(j) - LiftGas.Cumulative(j))
            InjectionGas.Cumulative(j) = RemoveDBNulls(RS.Fields("InjectionGas").Value, InjectionGas00)
            Water.Cumulative(j) = RemoveDBNulls(RS.Fields("Water").Value, Water00)
            InjectionWater.Cumulative(j) = RemoveDBNulls(RS.Fields("InjectionWater").Value, InjectionWater00)
            ' Liquid is never read for cumulatives; it is always oil plus water.
            Liquid.Cumulative(j) = Oil.Cumulative(j) + Water.Cumulative(j)
            UserDefinedFluid.Cumulative(j) = RemoveDBNulls(RS.Fields("UserFluid").Value, UserFluid00)
            PowerSupplied.Cumulative(j) = RemoveDBNulls(RS.Fields("PowerSupplied").Value, PowerSupplied00)
            PowerUsed.Cumulative(j) = RemoveDBNulls(RS.Fields("PowerUsed").Value, PowerUsed00)
            PowerGenerated.Cumulative(j) = RemoveDBNulls(RS.Fields("PowerGenerated").Value, PowerGenerated00)
            GHG.Cumulative(j) = RemoveDBNulls(RS.Fields("GHG").Value, GHG00)
            FuelGas.Cumulative(j) = RemoveDBNulls(RS.Fields("FuelGas").Value, FuelGas00)
            FuelOil.Cumulative(j) = RemoveDBNulls(RS.Fields("FuelOil").Value, FuelOil00)
            Flare.Cumulative(j) = RemoveDBNulls(RS.Fields("Flare").Value, Flare00)
            ' Null operating days read as zero rather than repeating the previous value.
            CumOperDays(j) = RemoveDBNulls(RS.Fields("OperatingDays").Value, 0)
            If CumOperDays(j) > 0 Then
                If FirstNonZeroOperatingDaysPoint = -1 Then
                    FirstNonZeroOperatingDaysPoint = j
                End If
            End If
            If j = 0 Then
                CumulativeOperatingDays(0) = CumOperDays(j)
            Else
                ' If the database cumulative does not increase, the whole calendar length of
                ' period j-1 counts as operating when CumulativesShowActivityInPeriod reports
                ' activity there, and otherwise no days count. This row's cumulatives are already
                ' stored at this point.
                Delta = CumOperDays(j) - CumOperDays(j - 1)
                If Delta <= 0 Then
                    If CumulativesShowActivityInPeriod(j - 1) Then
                        Delta = (Dates(j) - Dates(j - 1)).TotalDays
                    Else
                        Delta = 0
                    End If
                End If
                CumulativeOperatingDays(j) = CumulativeOperatingDays(j - 1) + Delta

                ' At the first row with positive database operating days, every point up to here
                ' is shifted so the series equals the database value while keeping the built-up
                ' differences. E.g. raw 0, 0, 100 with a 31-day active period 0 gives 0, 31, 131,
                ' and the shift of -31 yields -31, 0, 100.
                If j = FirstNonZeroOperatingDaysPoint Then
                    Dim IncorrectDelta As Double = CumOperDays(j) - CumulativeOperatingDays(j)
                    For k As Integer = 0 To j
                        CumulativeOperatingDays(k) += IncorrectDelta
                    Next
                End If
            End If
            ' Null pressures default to 1 and null well counts to 0. Null capacities become NaN,
            ' so a missing capacity stays distinct from a zero one.
            LocalReservoirPressure(j) = RemoveDBNulls(RS.Fields("LocalReservoirPressure").Value, 1)
            ReservoirOrInPressure(j) = RemoveDBNulls(RS.Fields("ReservoirOrInPressure").Value, 1)
            OutPressure(j) = RemoveDBNulls(RS.Fields("OutPressure").Value, 1)
            ActiveWells(j) = RemoveDBNulls(RS.Fields("ActiveWells2").Value, 0)
            AbandonedWells(j) = RemoveDBNulls(RS.Fields("AbandonedWells").Value, 0)
            FlowingWells(j) = RemoveDBNulls(RS.Fields("FlowingWells").Value, 0)
            ProducingWells(j) = RemoveDBNulls(RS.Fields("ProducingWells").Value, 0)
            InjectingWells(j) = RemoveDBNulls(RS.Fields("InjectingWells").Value, 0)
            ShutInWells(j) = RemoveDBNulls(RS.Fields("ShutInWells").Value, 0)
            Oil.RateCapacity(j) = RemoveDBNulls(RS.Fields("OilCapacity").Value, Double.NaN)
            TotalGas.RateCapacity(j) = RemoveDBNulls(RS.Fields("TotalGasCapacity").Value, Double.NaN)
            ProdGas.RateCapacity(j) = RemoveDBNulls(RS.Fields("ProdGasCapacity").Value, Double.NaN)
            LiftGas.RateCapacity(j) = RemoveDBNulls(RS.Fields("LiftGasCapacity").Value, Double.NaN)
            LiftGasUsed.RateCapacity(j) = RemoveDBNulls(RS.Fields("LiftGasUsedCapacity").Value, Double.NaN)
            Voidage.RateCapacity(j) = RemoveDBNulls(RS.Fields("VoidageCapacity").Value, Double.NaN)
            Replacement.RateCapacity(j) = RemoveDBNulls(RS.Fields("ReplacementCapacity").Value, Double.NaN)
            InjectionGas.RateCapacity(j) = RemoveDBNulls(RS.Fields("InjGasCapacity").Value, Double.NaN)
            Water.RateCapacity(j) = RemoveDBNulls(RS.Fields("WaterCapacity").Value, Double.NaN)
            InjectionWater.RateCapacity(j) = RemoveDBNulls(RS.Fields("InjWaterCapacity").Value, Double.NaN)
            Liquid.RateCapacity(j) = RemoveDBNulls(RS.Fields("LiquidCapacity").Value, Double.NaN)
            UserDefinedFluid.RateCapacity(j) = RemoveDBNulls(RS.Fields("UserFluidCapacity").Value, Double.NaN)
            PowerSupplied.RateCapacity(j) = RemoveDBNulls(RS.Fields("PowerSuppliedCapacity").Value, Double.NaN)
            PowerUsed.RateCapacity(j) = RemoveDBNulls(RS.Fields("PowerUsedCapacity").Value, Double.NaN)
            PowerGenerated.RateCapacity(j) = RemoveDBNulls(RS.Fields("PowerGeneratedCapacity").Value, Double.NaN)
            GHG.RateCapacity(j) = RemoveDBNulls(RS.Fields("GHGCapacity").Value, Double.NaN)
            FuelGas.RateCapacity(j) = RemoveDBNulls(RS.Fields("FuelGasCapacity").Value, Double.NaN)
            FuelOil.RateCapacity(j) = RemoveDBNulls(RS.Fields("FuelOilCapacity").Value, Double.NaN)
            Flare.RateCapacity(j) = RemoveDBNulls(RS.Fields("FlareCapacity").Value, Double.NaN)

            ' Remember this row's cumulatives as the null fallback for the next row; ProdGas and
            ' Liquid are left out because they are derived per row.
            Oil00 = Oil.Cumulative(j)
            Cond00 = Condensate.Cumulative(j)
            Gas00 = TotalGas.Cumulative(j)
            SolnGas00 = SolutionGas.Cumulative(j)
            LiftGas00 = LiftGas.Cumulative(j)
            LiftGasUsed00 = LiftGasUsed.Cumulative(j)
            Voidage00 = Voidage.Cumulative(j)
            Replacement00 = Replacement.Cumulative(j)
            Water00 = Water.Cumulative(j)
            InjectionGas00 = InjectionGas.Cumulative(j)
            InjectionWater00 = InjectionWater.Cumulative(j)
            UserFluid00 = UserDefinedFluid.Cumulative(j)
            PowerSupplied00 = PowerSupplied.Cumulative(j)
            PowerUsed00 = PowerUsed.Cumulative(j)
            PowerGenerated00 = PowerGenerated.Cumulative(j)
            GHG00 = GHG.Cumulative(j)
            FuelGas00 = FuelGas.Cumulative(j)
            FuelOil00 = FuelOil.Cumulative(j)
            Flare00 = Flare.Cumulative(j)


            ' The first date is the start of the first period in which the oil, total gas, water
            ' or injected gas or water cumulatives are non-zero, which is the previous row's date.
            ' E.g. zeros on rows 0 and 1 and a non-zero row 2 give Dates(1). Condensate is not
            ' part of this test.
            If m_DateOfFirstProductionOrInjectionData = Date.MaxValue Then
                If (Oil00 + Gas00 + Water00 + InjectionGas00 + InjectionWater00) <> 0 Then
                    If j = 0 Then
                        m_DateOfFirstProductionOrInjectionData = Dates(0)
                    Else
                        m_DateOfFirstProductionOrInjectionData = Dates(j - 1)
                    End If
                End If
            End If

            RS.MoveNext
        Loop
        ' j is now the last index, so the last date is always the final row's date, whether or not
        ' that row shows activity.
        m_DateOfLastProductionOrInjectionData = Dates(j)

        ' The second pass re-reads the same rows for the per-calendar-day fields, now that all
        ' cumulatives are known and forward differences can be taken; j <= UB keeps the index
        ' inside the arrays sized earlier.
        RS.MoveFirst
        j = 0
        Do While (Not RS.EOF) AndAlso (j <= UB)
            If j < UB Then
                ' The rate for the period starting at row j is the forward difference over
                ' calendar days; e.g. oil 1000 to 1310 over 31 days gives 10 per day.
                Days01 = (Dates(j + 1) - Dates(j)).TotalDays
                DeltaDaysOper = CumulativeOperatingDays(j + 1) - CumulativeOperatingDays(j)
                ' Negative operating-day steps are clamped to zero; DeltaDaysOper only feeds the
                ' uptime fallback.
                If DeltaDaysOper < 0 Then DeltaDaysOper = 0
                Oil01 = (Oil.Cumulative(j + 1) - Oil.Cumulative(j)) / Days01
                Cond01 = (Condensate.Cumulative(j + 1) - Condensate.Cumulative(j)) / Days01
                Gas01 = (TotalGas.Cumulative(j + 1) - TotalGas.Cumulative(j)) / Days01
                SolnGas01 = (SolutionGas.Cumulative(j + 1) - SolutionGas.Cumulative(j)) / Days01
                LiftGas01 = (LiftGas.Cumulative(j + 1) - LiftGas.Cumulative(j)) / Days01
                LiftGasUsed01 = (LiftGasUsed.Cumulative(j + 1) - LiftGasUsed.Cumulative(j)) / Days01
                Voidage01 = (Voidage.Cumulative(j + 1) - Voidage.Cumulative(j)) / Days01
                Replacement01 = (Replacement.Cumulative(j + 1) - Replacement.Cumulative(j)) / Days01
                Water01 = (Water.Cumulative(j + 1) - Water.Cumulative(j)) / Days01
                InjectionGas01 = (InjectionGas.Cumulative(j + 1) - InjectionGas.Cumulative(j)) / Days01
                InjectionWater01 = (InjectionWater.Cumulative(j + 1) - InjectionWater.Cumulative(j)) / Days01
                UserFluid01 = (UserDefinedFluid.Cumulative(j + 1) - UserDefinedFluid.Cumulative(j)) / Days01
                PowerSupplied01 = (PowerSupplied.Cumulative(j + 1) - PowerSupplied.Cumulative(j)) / Days01
                PowerUsed01 = (PowerUsed.Cumulative(j + 1) - PowerUsed.Cumulative(j)) / Days01
                PowerGenerated01 = (PowerGenerated.Cumulative(j + 1) - PowerGenerated.Cumulative(j)) / Days01
                GHG01 = (GHG.Cumulative(j + 1) - GHG.Cumulative(j)) / Days01
                FuelGas01 = (FuelGas.Cumulative(j + 1) - FuelGas.Cumulative(j)) / Days01
                FuelOil01 = (FuelOil.Cumulative(j + 1) - FuelOil.Cumulative(j)) / Days01
                Flare01 = (Flare.Cumulative(j + 1) - Flare.Cumulative(j)) / Days01
            Else
                ' The last row starts no period, so its fallback rates are zero.
                Oil01 = 0
                Cond01 = 0
                Gas01 = 0
                SolnGas01 = 0
                LiftGas01 = 0
                LiftGasUsed01 = 0
                Voidage01 = 0
                Replacement01 = 0
                Water01 = 0
                InjectionGas01 = 0
                InjectionWater01 = 0
                UserFluid01 = 0
                PowerSupplied01 = 0
                PowerUsed01 = 0
                PowerGenerated01 = 0
                GHG01 = 0
                FuelGas01 = 0
                FuelOil01 = 0
                Flare01 = 0
            End If

            ' A stored per-calendar-day value overrides the computed rate, and a null uses the
            ' computed one.
            Oil.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("OilPerCalendarDay").Value, Oil01)
            Condensate.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("CondensatePerCalendarDay").Value, Cond01)
            TotalGas.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("GasPerCalendarDay").Value, Gas01)
            SolutionGas.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("SolutionGasPerCalendarDay").Value, SolnGas01)
            LiftGas.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("LiftGasPerCalendarDay").Value, LiftGas01)
            LiftGasUsed.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("LiftGasUsedPerCalendarDay").Value, LiftGasUsed01)
            Voidage.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("VoidagePerCalendarDay").Value, Voidage01)
            Replacement.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("ReplacementPerCalendarDay").Value, Replacement01)
            ' The ProdGas fallback uses the total and lift gas rates already set for this row, so
            ' it follows any stored value for either.
            ProdGas.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("ProducedGasPerCalendarDay").Value, TotalGas.RatePerCalendarDay(j) - LiftGas.RatePerCalendarDay(j))
            InjectionGas.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("InjectionGasPerCalendarDay").Value, InjectionGas01)
            InjectionWater.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("InjectionWaterPerCalendarDay").Value, InjectionWater01)
            Water.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("WaterPerCalendarDay").Value, Water01)
            ' The Liquid rate is always oil plus water, never read.
            Liquid.RatePerCalendarDay(j) = Oil.RatePerCalendarDay(j) + Water.RatePerCalendarDay(j)
            UserDefinedFluid.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("UserFluidPerCalendarDay").Value, UserFluid01)
            PowerSupplied.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("PowerSuppliedPerCalendarDay").Value, PowerSupplied01)
            PowerUsed.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("PowerUsedPerCalendarDay").Value, PowerUsed01)
            PowerGenerated.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("PowerGeneratedPerCalendarDay").Value, PowerGenerated01)
            GHG.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("GHGPerCalendarDay").Value, GHG01)
            FuelGas.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("FuelGasPerCalendarDay").Value, FuelGas01)
            FuelOil.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("FuelOilPerCalendarDay").Value, FuelOil01)
            Flare.RatePerCalendarDay(j) = RemoveDBNulls(RS.Fields("FlarePerCalendarDay").Value, Flare01)
            ' Uptime falls back to operating days over calendar days, e.g. 15.5 / 31 = 0.5, and to
            ' 0 on the last row; the value is not capped at 1.
            UptimeFraction(j) = RemoveDBNulls(RS.Fields("UptimeFraction").Value, If(j < UB, DeltaDaysOper / Days01, 0))

            ' The flag is only ever cleared here. Once any period's stored rate differs from the
            ' computed one beyond 1e-6 it turns false and the check is skipped afterwards. The
            ' last row and the derived ProdGas and Liquid rates are never compared, and And
            ' evaluates every comparison.
            If RatesCalculatedFromCumulatives And (j < UB) Then
                RatesCalculatedFromCumulatives = Utilities.IsWithinTolerance(Oil.RatePerCalendarDay(j), Oil01, 0.000001) And
                                                  Utilities.IsWithinTolerance(Condensate.RatePerCalendarDay(j), Cond01, 0.000001) And
                                                  Utilities.IsWithinTolerance(TotalGas.RatePerCalendarDay(j), Gas01, 0.000001) And
                                                  Utilities.IsWithinTolerance(SolutionGas.RatePerCalendarDay(j), SolnGas01, 0.000001) And
                                                  Utilities.IsWithinTolerance(LiftGas.RatePerCalendarDay(j), LiftGas01, 0.000001) And
                                                  Utilities.IsWithinTolerance(LiftGasUsed.RatePerCalendarDay(j), LiftGasUsed01, 0.000001) And
                                                  Utilities.IsWithinTolerance(Voidage.RatePerCalendarDay(j), Voidage01, 0.000001) And
                                                  Utilities.IsWithinTolerance(Replacement.RatePerCalendarDay(j), Replacement01, 0.000001) And
                                                  Utilities.IsWithinTolerance(InjectionGas.RatePerCalendarDay(j), InjectionGas01, 0.000001) And
                                                  Utilities.IsWithinTolerance(InjectionWater.RatePerCalendarDay(j), InjectionWater01, 0.000001) And
                                                  Utilities.IsWithinTolerance(Water.RatePerCalendarDay(j), Water01, 0.000001) And
                                                  Utilities.IsWithinTolerance(UserDefinedFluid.RatePerCalendarDay(j), UserFluid01, 0.000001) And
                                                  Utilities.IsWithinTolerance(PowerSupplied.RatePerCalendarDay(j), PowerSupplied01, 0.000001) And
                                                  Utilities.IsWithinTolerance(PowerUsed.RatePerCalendarDay(j), PowerUsed01, 0.000001) And
                                                  Utilities.IsWithinTolerance(PowerGenerated.RatePerCalendarDay(j), PowerGenerated01, 0.000001) And
                                                  Utilities.IsWithinTolerance(GHG.RatePerCalendarDay(j), GHG01, 0.000001) And
                                                  Utilities.IsWithinTolerance(FuelGas.RatePerCalendarDay(j), FuelGas01, 0.000001) And
                                                  Utilities.IsWithinTolerance(FuelOil.RatePerCalendarDay(j), FuelOil01, 0.000001) And
                                                  Utilities.IsWithinTolerance(Flare.RatePerCalendarDay(j), Flare01, 0.000001)
            End If

            j = j + 1
            RS.MoveNext
        Loop

    End Sub

    ''' <summary>
    ''' Gives a unit well count to each period with reference-fluid activity, stopping at the first
    ''' active period that already has counts. Inactive periods after activity has begun are marked
    ''' shut in. E.g. activity in periods 0 and 1, none in 2, and all counts zero give flowing and
    ''' active 1 for periods 0 and 1, and shut-in 1 for period 2.
    ''' </summary>
    Public Sub SetUnitWellCountsFromRates()
        ' A missing parent run is treated the same as a non-forecast run.
        Dim InitialPoints = ParentRun Is Nothing OrElse ParentRun.RunType <> DatabaseRun.RunTypes.Forecast
        If InitialPoints Then
            Dim AnyActivity As Boolean = False
            ' The last point starts no period, so it is not visited.
            For j = 0 To UpperBound - 1
                ' Here we want reference fluid activity, not for the current property.
                If ReferenceFluidActualInPeriod(j) > 0 Then
                    AnyActivity = True
                    ' Exit For ends the whole loop, so this period and every later one keep their
                    ' database counts, while earlier active periods have already been set to one
                    ' well.
                    If (FlowingWells(j) <> 0) Or (ProducingWells(j) <> 0) Or (InjectingWells(j) <> 0) Or (ActiveWells(j) <> 0) Then
                        ' Leave rates and counts as they were read from the database.
                        Exit For
                    End If
                    FlowingWells(j) = 1
                    ActiveWells(j) = 1
                    ' Producing and injecting depend on this profile's own oil, produced gas and
                    ' injection values at j, so a period can be flowing and active without being
                    ' either.
                    If (Oil(j) > 0) Or (ProdGas(j) > 0) Then ProducingWells(j) = 1
                    If (InjectionWater(j) > 0) Or (InjectionGas(j) > 0) Then InjectingWells(j) = 1
                ElseIf AnyActivity Then
                    ' Inactive periods before the first active one are left untouched.
                    ShutInWells(j) = 1
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs for non-forecast runs only, and only while RatesCalculatedFromCumulatives is set. It
    ''' replaces each active period's operating days that are zero, negative or longer than the
    ''' period with its full calendar length, then rebuilds the cumulative series from the first
    ''' replaced period onward.
    ''' </summary>
    Public Sub EnsureNonZeroOperatingDaysWhenOperating()
        Dim InitialPoints = ParentRun Is Nothing OrElse ParentRun.RunType <> DatabaseRun.RunTypes.Forecast
        If InitialPoints Then
            If RatesCalculatedFromCumulatives Then
                ' DA holds operating days per period, one entry for each pair of consecutive
                ' dates.
                Dim DA(UpperBound - 1) As Double
                Dim Days As Double
                Dim FirstNonZeroOperatingDaysPoint As Integer = -1
                For j = 0 To UpperBound - 1
                    DA(j) = CumulativeOperatingDays(j + 1) - CumulativeOperatingDays(j)
                    Days = (Dates(j + 1) - Dates(j)).TotalDays
                    ' Replacement uses a non-zero test rather than > 0. E.g. in a 31-day active
                    ' period, 0 or 40 operating days both become 31, while 20 is kept.
                    If (ReferenceFluidActualInPeriod(j) <> 0) And ((DA(j) <= 0) Or (DA(j) > Days)) Then
                        DA(j) = Days
                        ' Records the first period whose operating days were replaced.
                        If FirstNonZeroOperatingDaysPoint = -1 Then FirstNonZeroOperatingDaysPoint = j
                    End If
                Next
                ' Points up to the first replaced period keep their values. After that, each point
                ' is the previous one plus DA, so later unchanged periods keep their length but
                ' shift. E.g. cumulatives 0, 0, 20 with 31-day periods and activity only in period
                ' 0 become 0, 31, 51.
                If FirstNonZeroOperatingDaysPoint > -1 Then
                    For j = FirstNonZeroOperatingDaysPoint To UpperBound - 1
                        CumulativeOperatingDays(j + 1) = CumulativeOperatingDays(j) + DA(j)
                    Next
                End If
            End If
        End If
    End Sub

End Class
