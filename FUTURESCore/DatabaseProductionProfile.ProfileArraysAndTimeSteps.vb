' Moves a production profile's per-time-step arrays between a database row, SQL insert rows and
' other profiles. ReadFromProfileArrays decodes one recordset row of byte blobs into the date
' array and the parallel value arrays, decoding each against the dates' upper bound.
' GetProfileWithDuplicateDatesRemoved builds a fresh profile by calling
' ReadSingleStepFromAnotherProfile once per strictly later date, so each kept step's rates are
' worked out over the source interval it spans. WriteSingleTimeStepToDatabase and
' WriteSingleTimeStepToResampledDbProfile each emit a single step, taking point values at that
' step and rates averaged forward to a second index. All of them address the 21
' rate-and-cumulative arrays, pressures, well counts and composition by the same time-step
' position.
Partial Public Class DatabaseProductionProfile
#Region "Submits an existing db profile to the database."
    ''' <summary>
    ''' Every array blob is decoded with the same compression flag and the upper bound taken from
    ''' the dates, so the DatePoint field fixes the step count for every other array. The flag and
    ''' the dates must therefore be read before anything else. Null database values pass through the
    ''' RemoveDBNulls helpers rather than reaching the converters directly.
    ''' </summary>
    Public Sub ReadFromProfileArrays(ByVal RS As FutureRecordSet)
        m_DateTimeReadFromDatabase = Now
        ' These sentinels, the latest possible first date and the earliest possible last date, are
        ' what remain when the recordset is empty. On a found row they are replaced from
        ' DateOfFirstData and DateOfLastData.
        m_DateOfFirstProductionOrInjectionData = Date.MaxValue
        m_DateOfLastProductionOrInjectionData = Date.MinValue
        ' An empty recordset is not an error: it only sets the no-data flag and leaves every array
        ' as it was.
        If RS.EOF Then
            Me.m_NoDataFound = True
            Exit Sub
        End If
        Me.m_NoDataFound = False
        Me.UsesCompressedArrays = RemoveDBNullsFromBoolean(RS.Fields("UsesCompressedArrays").Value)
        Me.DatesArray = ConvertByteArrayToDateArray(RemoveDBNullsFromDbBLOB(RS.Fields("DatePoint").Value))
        ' Highest index of the decoded dates. For a blob holding 12 dates this is 11, and every
        ' converter below is given 11.
        Me.UpperBound = Me.DatesArray.GetUpperBound(0)
        Me.Notes = ConvertByteArrayToStringArray(RemoveDBNullsFromDbBLOB(RS.Fields("Notes").Value), UsesCompressedArrays, UpperBound)
        Me.RatesCalculatedFromCumulatives = RemoveDBNullsFromBoolean(RS.Fields("RatesCalculatedFromCumulatives").Value)
        ' Indices 0 to 20 are the 21 rate-and-cumulative arrays, and each is handed the same row
        ' to read from.
        For i As Integer = 0 To 20
            RateAndCumulativeArrays(i).ReadArrays(RS)
        Next
        Me.CumulativeOperatingDays = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("OperatingDays").Value), UsesCompressedArrays, UpperBound)
        Me.m_UptimeFraction = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("UptimeFraction").Value), UsesCompressedArrays, UpperBound)
        Me.LocalReservoirPressure = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("LocalReservoirPressure").Value), UsesCompressedArrays, UpperBound)
        Me.ReservoirOrInPressure = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("ReservoirOrInPressure").Value), UsesCompressedArrays, UpperBound)
        Me.OutPressure = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("OutPressure").Value), UsesCompressedArrays, UpperBound)
        Me.ActiveWells = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("ActiveWells").Value), UsesCompressedArrays, UpperBound)
        Me.AbandonedWells = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("AbandonedWells").Value), UsesCompressedArrays, UpperBound)
        Me.FlowingWells = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("FlowingWells").Value), UsesCompressedArrays, UpperBound)
        Me.ProducingWells = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("ProducingWells").Value), UsesCompressedArrays, UpperBound)
        Me.InjectingWells = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("InjectingWells").Value), UsesCompressedArrays, UpperBound)
        Me.ShutInWells = ConvertByteArrayToDoubleArray(RemoveDBNullsFromDbBLOB(RS.Fields("ShutInWells").Value), UsesCompressedArrays, UpperBound)
        ' A null first or last data date falls back to 1 January 1900 here, not to the sentinels
        ' set at the top.
        Me.m_DateOfFirstProductionOrInjectionData = RemoveDBNullsFromDate(RS.Fields("DateOfFirstData").Value, #1/1/1900#)
        Me.m_DateOfLastProductionOrInjectionData = RemoveDBNullsFromDate(RS.Fields("DateOfLastData").Value, #1/1/1900#)
        ' The composition reads its arrays from the same row through its own method.
        Me.Composition.ReadCompositionArrays(RS)
        ' Called only after every array has been loaded from the row.
        Me.EnsureNonZeroOperatingDaysWhenOperating()
    End Sub

    ''' <summary>
    ''' Returns a new profile with one step per run of equal dates, leaving the source unchanged.
    ''' The result shares ParentRun, EntityName and Entity with the source. Its rates come from
    ''' ReadSingleStepFromAnotherProfile, so each kept step's rate covers the span from its own
    ''' first date up to the next later date.
    ''' </summary>
    Public Function GetProfileWithDuplicateDatesRemoved() As DatabaseProductionProfile
        Dim RProfile As New DatabaseProductionProfile
        RProfile.ParentRun = Me.ParentRun
        RProfile.EntityName = Me.EntityName
        RProfile.Entity = Me.Entity
        ' Sized first to the source's upper bound, the most steps the result can need. It is
        ' trimmed once the kept count is known.
        RProfile.ReDimArrays(Me.UpperBound, False)
        Dim NumberWithoutDates As Integer = 0 'This variable will count the number of time steps that do not have a duplicate date.
        Dim PreviousDateIndex As Integer = 0
        ' Example with dates D0, D0, D1, D2, D2 (upper bound 4). Indices 0 and 1 never exceed
        ' Dates(0). Index 2 writes slot 0 over source steps 0 to 2 and moves the previous index to
        ' 2. Index 3 writes slot 1 over steps 2 to 3. Index 4 equals D2 and is skipped, so the
        ' loop ends with NumberWithoutDates at 2.
        For ThisDateIndex As Integer = 0 To Me.UpperBound
            ' Only a strictly later date closes an interval. An equal date, and also an earlier
            ' one, is folded into the span still open at PreviousDateIndex.
            If Dates(ThisDateIndex) > Dates(PreviousDateIndex) Then
                ' Slot NumberWithoutDates takes the date, note and point values of the interval's
                ' first step, and rates over the whole interval.
                RProfile.ReadSingleStepFromAnotherProfile(Me, PreviousDateIndex, ThisDateIndex, NumberWithoutDates)
                NumberWithoutDates += 1
                PreviousDateIndex = ThisDateIndex
            End If
        Next
        ' The last open interval is never closed inside the loop, so the next slot is filled here.
        ' It receives only the final date and each of the 21 final cumulatives. In the example,
        ' slot 2 gets date D2 and the cumulatives of source step 4, so end totals match the
        ' source.
        For i As Integer = 0 To 20
            RProfile.RateAndCumulativeArrays(i).Cumulative(NumberWithoutDates) = Me.RateAndCumulativeArrays(i).Cumulative(Me.UpperBound)
            RProfile.DatesArray(NumberWithoutDates) = Me.DatesArray(Me.UpperBound)
        Next
        ' Trimmed to upper bound NumberWithoutDates, so the example result has three steps: D0, D1
        ' and D2.
        RProfile.ReDimArrays(NumberWithoutDates, True)
        Return RProfile
    End Function

    Friend Sub ReadSingleStepFromAnotherProfile(ByVal AnotherProfile As DatabaseProductionProfile, ByVal AnotherStartTimeStep As Integer, ByVal AnotherEndTimeStep As Integer, ByVal MyTimeStep As Integer) 'Will read in rates and cumulative values where the rates are calculated over the interval between AnotherStartTimeStep to AnotherEndTimeStep, starting with MyTimeStep (MyTimeStep MUST be less than the upperbound of this profile's time steps.)
        ' The date and note come from the interval start, so the step is labelled by the first
        ' source date it covers.
        Me.Dates(MyTimeStep) = AnotherProfile.Dates(AnotherStartTimeStep)
        Me.Notes(MyTimeStep) = AnotherProfile.Notes(AnotherStartTimeStep)
        ' Each rate-and-cumulative array works out its value from both interval ends, unlike the
        ' point values below.
        For i As Integer = 0 To 20
            Me.RateAndCumulativeArrays(i).ReadSingleStepFromAnotherRca(AnotherProfile.RateAndCumulativeArrays(i), AnotherStartTimeStep, AnotherEndTimeStep, MyTimeStep)
        Next
        With AnotherProfile
            ' Pressures, cumulative operating days and well counts are snapshots at the interval
            ' start. The later steps in the span do not affect them.
            Me.LocalReservoirPressure(MyTimeStep) = .LocalReservoirPressure(AnotherStartTimeStep)
            Me.ReservoirOrInPressure(MyTimeStep) = .ReservoirOrInPressure(AnotherStartTimeStep)
            Me.OutPressure(MyTimeStep) = .OutPressure(AnotherStartTimeStep)
            Me.CumulativeOperatingDays(MyTimeStep) = .CumulativeOperatingDays(AnotherStartTimeStep)
            ' Uptime is the one non-stream value computed over the whole interval, from start step
            ' to end step.
            Me.UptimeFraction(MyTimeStep) = .UptimeFractionOverInterval(AnotherStartTimeStep, AnotherEndTimeStep)
            Me.ActiveWells(MyTimeStep) = .ActiveWells(AnotherStartTimeStep)
            Me.AbandonedWells(MyTimeStep) = .AbandonedWells(AnotherStartTimeStep)
            Me.FlowingWells(MyTimeStep) = .FlowingWells(AnotherStartTimeStep)
            Me.ProducingWells(MyTimeStep) = .ProducingWells(AnotherStartTimeStep)
            Me.InjectingWells(MyTimeStep) = .InjectingWells(AnotherStartTimeStep)
            Me.ShutInWells(MyTimeStep) = .ShutInWells(AnotherStartTimeStep)
        End With
    End Sub

    ''' <summary>
    ''' Loads one time step into the caller's insert string by column name and then submits it.
    ''' Cumulatives, pressures, well counts and rate capacities are read at TimeStep. Uptime,
    ''' calendar days and every per-calendar-day rate are computed between TimeStep and
    ''' IndexOfTimeStepForwardForRatesAveraging, which goes unchanged to those interval methods as
    ''' their second argument.
    ''' </summary>
    Friend Sub WriteSingleTimeStepToDatabase(ByVal RunId As String, ByVal TimeStep As Integer, ByVal SqlInsertStringToUse As SqlInsertStringForProductionProfile, Optional ByVal IndexOfTimeStepForwardForRatesAveraging As Integer = 0)
        ' Run, name and entity are set on every call, so one insert string can be reused for steps
        ' of different runs and entities.
        SqlInsertStringToUse.ChangeValue("Run", RunId)
        SqlInsertStringToUse.ChangeValue("Name", EntityName)
        SqlInsertStringToUse.ChangeValue("EntityId", EntityId)
        SqlInsertStringToUse.ChangeValue("DatePoint", Dates(TimeStep))
        ' Cumulative totals per stream. The Gas column takes TotalGas, while produced gas and
        ' solution gas have their own columns.
        SqlInsertStringToUse.ChangeValue("Oil", Me.Oil.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("Condensate", Me.Condensate.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("Gas", Me.TotalGas.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("ProducedGas", Me.ProdGas.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("SolutionGas", Me.SolutionGas.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("Water", Me.Water.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("LiftGas", Me.LiftGas.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("LiftGasUsed", Me.LiftGasUsed.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("Voidage", Me.Voidage.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("Replacement", Me.Replacement.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("InjectionGas", Me.InjectionGas.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("InjectionWater", Me.InjectionWater.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("LocalReservoirPressure", Me.LocalReservoirPressure(TimeStep))
        SqlInsertStringToUse.ChangeValue("ReservoirOrInPressure", Me.ReservoirOrInPressure(TimeStep))
        SqlInsertStringToUse.ChangeValue("OutPressure", Me.OutPressure(TimeStep))
        SqlInsertStringToUse.ChangeValue("UserFluid", Me.UserDefinedFluid.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("PowerSupplied", Me.PowerSupplied.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("PowerUsed", Me.PowerUsed.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("PowerGenerated", Me.PowerGenerated.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("GHG", Me.GHG.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("FuelGas", Me.FuelGas.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("FuelOil", Me.FuelOil.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("Flare", Me.Flare.Cumulative(TimeStep))
        SqlInsertStringToUse.ChangeValue("OperatingDays", Me.CumulativeOperatingDays(TimeStep))
        ' The active-well count goes to the column named ActiveWells2. The other well counts use
        ' their own names.
        SqlInsertStringToUse.ChangeValue("ActiveWells2", Me.ActiveWells(TimeStep))
        SqlInsertStringToUse.ChangeValue("AbandonedWells", Me.AbandonedWells(TimeStep))
        SqlInsertStringToUse.ChangeValue("FlowingWells", Me.FlowingWells(TimeStep))
        SqlInsertStringToUse.ChangeValue("ProducingWells", Me.ProducingWells(TimeStep))
        SqlInsertStringToUse.ChangeValue("InjectingWells", Me.InjectingWells(TimeStep))
        SqlInsertStringToUse.ChangeValue("ShutInWells", Me.ShutInWells(TimeStep))
        ' Capacities cover a different set of streams than the cumulatives. Condensate and
        ' SolutionGas have no capacity column, and Liquid appears only as a capacity.
        SqlInsertStringToUse.ChangeValue("OilCapacity", Me.Oil.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("TotalGasCapacity", Me.TotalGas.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("ProdGasCapacity", Me.ProdGas.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("LiftGasCapacity", Me.LiftGas.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("LiftGasUsedCapacity", Me.LiftGasUsed.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("VoidageCapacity", Me.Voidage.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("ReplacementCapacity", Me.Replacement.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("InjGasCapacity", Me.InjectionGas.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("WaterCapacity", Me.Water.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("InjWaterCapacity", Me.InjectionWater.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("LiquidCapacity", Me.Liquid.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("UserFluidCapacity", Me.UserDefinedFluid.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("PowerSuppliedCapacity", Me.PowerSupplied.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("PowerUsedCapacity", Me.PowerUsed.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("PowerGeneratedCapacity", Me.PowerGenerated.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("GHGCapacity", Me.GHG.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("FuelGasCapacity", Me.FuelGas.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("FuelOilCapacity", Me.FuelOil.RateCapacity(TimeStep))
        SqlInsertStringToUse.ChangeValue("FlareCapacity", Me.Flare.RateCapacity(TimeStep))
        ' From here on, each value depends on the averaging index. With the default of 0, these
        ' methods receive 0 as their second argument.
        SqlInsertStringToUse.ChangeValue("UptimeFraction", Me.UptimeFractionOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("CalendarDaysInPeriod", Me.CalendarDaysOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("OilPerCalendarDay", Me.Oil.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("CondensatePerCalendarDay", Me.Condensate.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("GasPerCalendarDay", Me.TotalGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("ProducedGasPerCalendarDay", Me.ProdGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("SolutionGasPerCalendarDay", Me.SolutionGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("LiftGasPerCalendarDay", Me.LiftGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("LiftGasUsedPerCalendarDay", Me.LiftGasUsed.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("VoidagePerCalendarDay", Me.Voidage.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("ReplacementPerCalendarDay", Me.Replacement.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("InjectionGasPerCalendarDay", Me.InjectionGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("WaterPerCalendarDay", Me.Water.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("InjectionWaterPerCalendarDay", Me.InjectionWater.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("UserFluidPerCalendarDay", Me.UserDefinedFluid.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("PowerSuppliedPerCalendarDay", Me.PowerSupplied.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("PowerUsedPerCalendarDay", Me.PowerUsed.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("PowerGeneratedPerCalendarDay", Me.PowerGenerated.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("GHGPerCalendarDay", Me.GHG.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("FuelGasPerCalendarDay", Me.FuelGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("FuelOilPerCalendarDay", Me.FuelOil.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        SqlInsertStringToUse.ChangeValue("FlarePerCalendarDay", Me.Flare.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging))
        With SqlInsertStringToUse
            ' Composition columns are written only when the insert string is the
            ' production-and-composition subtype. A plain production insert string gets none of
            ' them.
            If TypeOf SqlInsertStringToUse Is SqlInsertStringForProductionAndCompositionProfile Then Composition.WriteSingleTimeStepToSqlInsertString(TimeStep, SqlInsertStringToUse)
            ' Submitting comes after every ChangeValue, so the group receives this step's full set
            ' of values.
            .SubmitCurrentValuesToGroup()
        End With
    End Sub

    ''' <summary>
    ''' Copies one step of this profile into slot IndexOfTimeStepInResampled of another profile,
    ''' split the same way as the database writer. Cumulatives, pressures, operating days, well
    ''' counts and capacities are taken at TimeStep. Uptime and per-calendar-day rates are averaged
    ''' between TimeStep and IndexOfTimeStepForwardForRatesAveraging. Notes are not carried over.
    ''' Being Overridable, the per-step copy can be replaced in a subclass.
    ''' </summary>
    Friend Overridable Sub WriteSingleTimeStepToResampledDbProfile(TimeStep As Integer, ResampledDbProfile As DatabaseProductionProfile, IndexOfTimeStepInResampled As Integer, IndexOfTimeStepForwardForRatesAveraging As Integer)
        ' The slot takes the date of TimeStep itself, so each resampled date is one of this
        ' profile's dates.
        ResampledDbProfile.Dates(IndexOfTimeStepInResampled) = Dates(TimeStep)
        'a note here. if a production profile was on a as-entered time step basis, the cumulatives would no longer be the same at those time step. It would have to be interpolated to that date. At this time, we cannot do that yet.
        With ResampledDbProfile
            ' Unlike the database writer, this copy also carries Liquid's cumulative.
            .Oil.Cumulative(IndexOfTimeStepInResampled) = Me.Oil.Cumulative(TimeStep)
            .Condensate.Cumulative(IndexOfTimeStepInResampled) = Me.Condensate.Cumulative(TimeStep)
            .TotalGas.Cumulative(IndexOfTimeStepInResampled) = Me.TotalGas.Cumulative(TimeStep)
            .ProdGas.Cumulative(IndexOfTimeStepInResampled) = Me.ProdGas.Cumulative(TimeStep)
            .SolutionGas.Cumulative(IndexOfTimeStepInResampled) = Me.SolutionGas.Cumulative(TimeStep)
            .Water.Cumulative(IndexOfTimeStepInResampled) = Me.Water.Cumulative(TimeStep)
            .Liquid.Cumulative(IndexOfTimeStepInResampled) = Me.Liquid.Cumulative(TimeStep)
            .LiftGas.Cumulative(IndexOfTimeStepInResampled) = Me.LiftGas.Cumulative(TimeStep)
            .LiftGasUsed.Cumulative(IndexOfTimeStepInResampled) = Me.LiftGasUsed.Cumulative(TimeStep)
            .Voidage.Cumulative(IndexOfTimeStepInResampled) = Me.Voidage.Cumulative(TimeStep)
            .Replacement.Cumulative(IndexOfTimeStepInResampled) = Me.Replacement.Cumulative(TimeStep)
            .InjectionGas.Cumulative(IndexOfTimeStepInResampled) = Me.InjectionGas.Cumulative(TimeStep)
            .InjectionWater.Cumulative(IndexOfTimeStepInResampled) = Me.InjectionWater.Cumulative(TimeStep)
            .UserDefinedFluid.Cumulative(IndexOfTimeStepInResampled) = Me.UserDefinedFluid.Cumulative(TimeStep)
            .PowerSupplied.Cumulative(IndexOfTimeStepInResampled) = Me.PowerSupplied.Cumulative(TimeStep)
            .PowerUsed.Cumulative(IndexOfTimeStepInResampled) = Me.PowerUsed.Cumulative(TimeStep)
            .PowerGenerated.Cumulative(IndexOfTimeStepInResampled) = Me.PowerGenerated.Cumulative(TimeStep)
            .GHG.Cumulative(IndexOfTimeStepInResampled) = Me.GHG.Cumulative(TimeStep)
            .FuelGas.Cumulative(IndexOfTimeStepInResampled) = Me.FuelGas.Cumulative(TimeStep)
            .FuelOil.Cumulative(IndexOfTimeStepInResampled) = Me.FuelOil.Cumulative(TimeStep)
            .Flare.Cumulative(IndexOfTimeStepInResampled) = Me.Flare.Cumulative(TimeStep)
            .LocalReservoirPressure(IndexOfTimeStepInResampled) = Me.LocalReservoirPressure(TimeStep)
            .ReservoirOrInPressure(IndexOfTimeStepInResampled) = Me.ReservoirOrInPressure(TimeStep)
            .OutPressure(IndexOfTimeStepInResampled) = Me.OutPressure(TimeStep)
            .CumulativeOperatingDays(IndexOfTimeStepInResampled) = Me.CumulativeOperatingDays(TimeStep)
            .ActiveWells(IndexOfTimeStepInResampled) = Me.ActiveWells(TimeStep)
            .AbandonedWells(IndexOfTimeStepInResampled) = Me.AbandonedWells(TimeStep)
            .FlowingWells(IndexOfTimeStepInResampled) = Me.FlowingWells(TimeStep)
            .ProducingWells(IndexOfTimeStepInResampled) = Me.ProducingWells(TimeStep)
            .InjectingWells(IndexOfTimeStepInResampled) = Me.InjectingWells(TimeStep)
            .ShutInWells(IndexOfTimeStepInResampled) = Me.ShutInWells(TimeStep)
            'The next lines deal with rates.
            .Oil.RateCapacity(IndexOfTimeStepInResampled) = Me.Oil.RateCapacity(TimeStep)
            .TotalGas.RateCapacity(IndexOfTimeStepInResampled) = Me.TotalGas.RateCapacity(TimeStep)
            .ProdGas.RateCapacity(IndexOfTimeStepInResampled) = Me.ProdGas.RateCapacity(TimeStep)
            .LiftGas.RateCapacity(IndexOfTimeStepInResampled) = Me.LiftGas.RateCapacity(TimeStep)
            .LiftGasUsed.RateCapacity(IndexOfTimeStepInResampled) = Me.LiftGasUsed.RateCapacity(TimeStep)
            .Voidage.RateCapacity(IndexOfTimeStepInResampled) = Me.Voidage.RateCapacity(TimeStep)
            .Replacement.RateCapacity(IndexOfTimeStepInResampled) = Me.Replacement.RateCapacity(TimeStep)
            .InjectionGas.RateCapacity(IndexOfTimeStepInResampled) = Me.InjectionGas.RateCapacity(TimeStep)
            .Water.RateCapacity(IndexOfTimeStepInResampled) = Me.Water.RateCapacity(TimeStep)
            .InjectionWater.RateCapacity(IndexOfTimeStepInResampled) = Me.InjectionWater.RateCapacity(TimeStep)
            .Liquid.RateCapacity(IndexOfTimeStepInResampled) = Me.Liquid.RateCapacity(TimeStep)
            .UserDefinedFluid.RateCapacity(IndexOfTimeStepInResampled) = Me.UserDefinedFluid.RateCapacity(TimeStep)
            .PowerSupplied.RateCapacity(IndexOfTimeStepInResampled) = Me.PowerSupplied.RateCapacity(TimeStep)
            .PowerUsed.RateCapacity(IndexOfTimeStepInResampled) = Me.PowerUsed.RateCapacity(TimeStep)
            .PowerGenerated.RateCapacity(IndexOfTimeStepInResampled) = Me.PowerGenerated.RateCapacity(TimeStep)
            .GHG.RateCapacity(IndexOfTimeStepInResampled) = Me.GHG.RateCapacity(TimeStep)
            .FuelGas.RateCapacity(IndexOfTimeStepInResampled) = Me.FuelGas.RateCapacity(TimeStep)
            .FuelOil.RateCapacity(IndexOfTimeStepInResampled) = Me.FuelOil.RateCapacity(TimeStep)
            .Flare.RateCapacity(IndexOfTimeStepInResampled) = Me.Flare.RateCapacity(TimeStep)
            ' Uptime is averaged over the interval instead of copied, matching how the rates below
            ' are handled.
            .UptimeFraction(IndexOfTimeStepInResampled) = Me.UptimeFractionOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            ' Each stream's default indexer holds its rate. The value written is the
            ' per-calendar-day average over the interval, whereas the capacities above were copied
            ' as point values.
            .Oil(IndexOfTimeStepInResampled) = Me.Oil.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .Condensate(IndexOfTimeStepInResampled) = Me.Condensate.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .TotalGas(IndexOfTimeStepInResampled) = Me.TotalGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .ProdGas(IndexOfTimeStepInResampled) = Me.ProdGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .SolutionGas(IndexOfTimeStepInResampled) = Me.SolutionGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .LiftGas(IndexOfTimeStepInResampled) = Me.LiftGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .LiftGasUsed(IndexOfTimeStepInResampled) = Me.LiftGasUsed.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .Voidage(IndexOfTimeStepInResampled) = Me.Voidage.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .Replacement(IndexOfTimeStepInResampled) = Me.Replacement.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .InjectionGas(IndexOfTimeStepInResampled) = Me.InjectionGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .Water(IndexOfTimeStepInResampled) = Me.Water.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .InjectionWater(IndexOfTimeStepInResampled) = Me.InjectionWater.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .UserDefinedFluid(IndexOfTimeStepInResampled) = Me.UserDefinedFluid.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .PowerSupplied(IndexOfTimeStepInResampled) = Me.PowerSupplied.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .PowerUsed(IndexOfTimeStepInResampled) = Me.PowerUsed.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .PowerGenerated(IndexOfTimeStepInResampled) = Me.PowerGenerated.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .GHG(IndexOfTimeStepInResampled) = Me.GHG.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .FuelGas(IndexOfTimeStepInResampled) = Me.FuelGas.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .FuelOil(IndexOfTimeStepInResampled) = Me.FuelOil.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            .Flare(IndexOfTimeStepInResampled) = Me.Flare.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
            ' Liquid's rate is set as well, although the database writer has no per-day Liquid
            ' column.
            .Liquid(IndexOfTimeStepInResampled) = Me.Liquid.RatePerCalendarDayOverInterval(TimeStep, IndexOfTimeStepForwardForRatesAveraging)
        End With
        ' The composition is resampled into the target's own Composition at the same slot index,
        ' outside the With block.
        Composition.WriteSingleTimeStepToResampledDbProfile(TimeStep, ResampledDbProfile.Composition, IndexOfTimeStepInResampled)
    End Sub
#End Region
End Class
