Option Strict On
Option Explicit On

Imports FUTURES.Core

Partial Public Class ResampleDataAndResultsForm
  Inherits FutureBaseModalForm

#Region "Obtain data for resampled dates and prepare plots and/or tables"

#Region "Data belonging to a single resampled profile"

  ''' <summary>
  ''' Builds the table for one source profile: one column per output date, one row per quantity.
  ''' Only rows switched on in m_IsIncluded are written, and every other row is never touched
  ''' here. Volumes, rates, pressures and capacities are scaled by the form's conversion factors;
  ''' uptime and compositions are not. Throws if sourceProfile is Nothing.
  ''' </summary>
  Private Function GetResampledProfileData(sourceProfile As DatabaseProductionProfile) As ProfileData
    If sourceProfile Is Nothing Then
      Throw New ArgumentNullException(NameOf(sourceProfile))
    End If

    ' index1 is the date column inside the main loop, and it is reused afterwards as a counter
    ' for the category names.
    Dim index1 As Integer

    ' EntityName and RunName are copied so that the result can be labelled without keeping a
    ' reference to the source profile.
    Dim profileData As New ProfileData() With {.EntityName = sourceProfile.EntityName, .RunName = sourceProfile.ParentRunName}

    ' Output that is not transposed and is resampled "for output" keeps each profile on its own
    ' dates. Every other mode puts all profiles on the shared resampling dates so their columns
    ' line up.
    If (m_formValues.resamplingOption = ResamplingOption.ResampleForOutput) AndAlso (Not m_formValues.isOutputTransposed) Then
      profileData.Dates = sourceProfile.DatesArray
    Else
      profileData.Dates = m_formValues.resamplingDates
    End If
    ' An empty date array gives an upper bound of -1, so the loop never runs and the result
    ' holds no columns.
    Dim dateIndexUpperBound As Integer = profileData.Dates.GetUpperBound(0)
    ' Each quantity constant used below is a row index into this array, so each one must fit the
    ' first dimension given here. Columns match the date indices.
    profileData.Numbers = New Pooled2DArray(Of Double)(84, dateIndexUpperBound)
    ' OADates gets the same upper bound as Dates so that both can be indexed by the same column.
    profileData.OADates = New PooledArray(Of Double)(dateIndexUpperBound)

    'Get historical data (if requested), either from memory, or from database
    Dim historicalProfile As DatabaseProductionProfile = Nothing
    ' Historical data is used only for dates before the first date of the source profile. A
    ' memory copy is tried first, keyed on the grandparent run and the entity name; if there is
    ' none, the profile is built from the run's HistoricalSpectre and the entity's well
    ' membership.
    If m_formValues.useHistoricals Then
      If sourceProfile.ParentRun.ParentRun IsNot Nothing Then
        historicalProfile = FUTUREApplication.Instance.GetHistoricalProfileFromMemory(sourceProfile.ParentRun.ParentRun.ID, sourceProfile.EntityName)
      End If
      If historicalProfile Is Nothing Then
        historicalProfile = New DatabaseProductionProfile(sourceProfile.ParentRun.HistoricalSpectre, sourceProfile.ParentRun.WellMembership(sourceProfile.EntityName))
      End If
      ' A historical profile with no data is treated as absent, so dates before the source start
      ' then get zeros, just as they do when historicals are not requested.
      If historicalProfile.NoDataFound Then
        historicalProfile = Nothing
      End If
    End If

    ' d1 is the current output date and d2 is the first source date, both as OLE Automation
    ' dates. sourceProfile needs at least one date, because Dates(0) is read before the loop.
    Dim d1 As Double
    Dim d2 As Double
    ' index2 is the last column that had no data at all (p Is Nothing), whose cumulatives were
    ' set to zero. It stays -1 while every column has data, and it is updated only when
    ' cumulatives or rates are requested.
    Dim index2 As Integer = -1
    ' index3 is the last column that took its data from the historical slot. The start value of
    ' -999 keeps "index1 = index3 + 1" false and "index1 - 1 > index3" true until a historical
    ' column has been seen.
    Dim index3 As Integer = -999

    'Ensure that the first set of data is fetched by the loop
    d2 = sourceProfile.Dates(0).ToOADate

    ' Each pass fills column index1. Each rate pass, however, writes column index1 - 1, because
    ' an interval rate is stored at the start of its interval and so needs the next cumulative
    ' first.
    For index1 = 0 To dateIndexUpperBound
      'Date
      d1 = profileData.Dates(index1).ToOADate
      profileData.OADates(index1) = d1
      'Source for data for this date
      Dim p As DatabaseProductionProfile
      ' A date equal to the source start already uses the source. A date before it uses the
      ' historical profile, which may be Nothing. index3 ends up as the last pre-source column
      ' only when the dates ascend, because once a date reaches d2 every later date is taken
      ' from the source.
      If d1 >= d2 Then
        p = sourceProfile
      Else
        p = historicalProfile
        ' p Is Nothing can happen only in this branch, when there is no usable historical
        ' profile, because sourceProfile itself is never Nothing.
        index3 = index1
      End If

      'Well counts are taken from a SetOfCumulativesOrRatesAsXYFns
      If includeWellCounts Then
        ' With no data for this date, the included well counts are written as zero.
        If p Is Nothing Then
          If m_IsIncluded(WellCountIndex.Active) Then profileData.Numbers(WellCountIndex.Active, index1) = 0.0
          If m_IsIncluded(WellCountIndex.Abandoned) Then profileData.Numbers(WellCountIndex.Abandoned, index1) = 0.0
          If m_IsIncluded(WellCountIndex.Flowing) Then profileData.Numbers(WellCountIndex.Flowing, index1) = 0.0
          If m_IsIncluded(WellCountIndex.Producing) Then profileData.Numbers(WellCountIndex.Producing, index1) = 0.0
          If m_IsIncluded(WellCountIndex.Injecting) Then profileData.Numbers(WellCountIndex.Injecting, index1) = 0.0
          If m_IsIncluded(WellCountIndex.ShutIn) Then profileData.Numbers(WellCountIndex.ShutIn, index1) = 0.0
        Else
          Dim cumulativesFns As SetOfCumulativesOrRatesAsXYFns = p.CumulativesAsXYfnsOfTime
          ' Past the last date of the source's own date axis, well counts are written as zero
          ' instead of being interpolated.
          If d1 <= cumulativesFns.OADate.xUpperBound Then
            If m_IsIncluded(WellCountIndex.Active) Then profileData.Numbers(WellCountIndex.Active, index1) = cumulativesFns.ActiveWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(WellCountIndex.Abandoned) Then profileData.Numbers(WellCountIndex.Abandoned, index1) = cumulativesFns.AbandonedWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(WellCountIndex.Flowing) Then profileData.Numbers(WellCountIndex.Flowing, index1) = cumulativesFns.FlowingWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(WellCountIndex.Producing) Then profileData.Numbers(WellCountIndex.Producing, index1) = cumulativesFns.ProducingWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(WellCountIndex.Injecting) Then profileData.Numbers(WellCountIndex.Injecting, index1) = cumulativesFns.InjectingWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(WellCountIndex.ShutIn) Then profileData.Numbers(WellCountIndex.ShutIn, index1) = cumulativesFns.ShutInWells.f_Linear(d1, True, True, 0.0)
          Else
            If m_IsIncluded(WellCountIndex.Active) Then profileData.Numbers(WellCountIndex.Active, index1) = 0.0
            If m_IsIncluded(WellCountIndex.Abandoned) Then profileData.Numbers(WellCountIndex.Abandoned, index1) = 0.0
            If m_IsIncluded(WellCountIndex.Flowing) Then profileData.Numbers(WellCountIndex.Flowing, index1) = 0.0
            If m_IsIncluded(WellCountIndex.Producing) Then profileData.Numbers(WellCountIndex.Producing, index1) = 0.0
            If m_IsIncluded(WellCountIndex.Injecting) Then profileData.Numbers(WellCountIndex.Injecting, index1) = 0.0
            If m_IsIncluded(WellCountIndex.ShutIn) Then profileData.Numbers(WellCountIndex.ShutIn, index1) = 0.0
          End If
          cumulativesFns = Nothing
        End If
      End If

      'Cumulatives or rates
      If includeCumulatives Or includeRates Then
        ' Dates with no data get zero cumulatives. index2 records this column so that the rate
        ' step can tell that the previous cumulative is a placeholder and not a real value.
        If p Is Nothing Then
          If m_IsIncluded(CumulativeOilIndex) Or m_IsIncluded(RateOilIndex) Then profileData.Numbers(CumulativeOilIndex, index1) = 0.0
          If m_IsIncluded(CumulativeCondensateIndex) Or m_IsIncluded(RateCondensateIndex) Then profileData.Numbers(CumulativeCondensateIndex, index1) = 0.0
          If m_IsIncluded(CumulativeTotalGasIndex) Or m_IsIncluded(RateTotalGasIndex) Then profileData.Numbers(CumulativeTotalGasIndex, index1) = 0.0
          If m_IsIncluded(CumulativeProdGasIndex) Or m_IsIncluded(RateProdGasIndex) Then profileData.Numbers(CumulativeProdGasIndex, index1) = 0.0
          If m_IsIncluded(CumulativeSolutionGasIndex) Or m_IsIncluded(RateSolutionGasIndex) Then profileData.Numbers(CumulativeSolutionGasIndex, index1) = 0.0
          If m_IsIncluded(CumulativeWaterIndex) Or m_IsIncluded(RateWaterIndex) Then profileData.Numbers(CumulativeWaterIndex, index1) = 0.0
          If m_IsIncluded(CumulativeLiftGasIndex) Or m_IsIncluded(RateLiftGasIndex) Then profileData.Numbers(CumulativeLiftGasIndex, index1) = 0.0
          If m_IsIncluded(CumulativeInjGasIndex) Or m_IsIncluded(RateInjGasIndex) Then profileData.Numbers(CumulativeInjGasIndex, index1) = 0.0
          If m_IsIncluded(CumulativeInjWaterIndex) Or m_IsIncluded(RateInjWaterIndex) Then profileData.Numbers(CumulativeInjWaterIndex, index1) = 0.0
          If m_IsIncluded(CumulativeUptimeIndex) Or m_IsIncluded(RateUptimeFractionIndex) Then profileData.Numbers(CumulativeUptimeIndex, index1) = 0.0
          If m_IsIncluded(CumulativeUdfIndex) Or m_IsIncluded(RateUdfIndex) Then profileData.Numbers(CumulativeUdfIndex, index1) = 0.0
          'Powers and GHG
          If m_IsIncluded(CumulativePowerSuppliedIndex) Or m_IsIncluded(RatePowerSuppliedIndex) Then profileData.Numbers(CumulativePowerSuppliedIndex, index1) = 0.0
          If m_IsIncluded(CumulativePowerUsedIndex) Or m_IsIncluded(RatePowerUsedIndex) Then profileData.Numbers(CumulativePowerUsedIndex, index1) = 0.0
          If m_IsIncluded(CumulativePowerGeneratedIndex) Or m_IsIncluded(RatePowerGeneratedIndex) Then profileData.Numbers(CumulativePowerGeneratedIndex, index1) = 0.0
          If m_IsIncluded(CumulativeGHGIndex) Or m_IsIncluded(RateGHGIndex) Then profileData.Numbers(CumulativeGHGIndex, index1) = 0.0
          'Calculated quantities
          If m_IsIncluded(CumulativeVoidageIndex) Or m_IsIncluded(RateVoidageIndex) Then profileData.Numbers(CumulativeVoidageIndex, index1) = 0.0
          If m_IsIncluded(CumulativeReplacementIndex) Or m_IsIncluded(RateReplacementInjectionIndex) Then profileData.Numbers(CumulativeReplacementIndex, index1) = 0.0
          If m_IsIncluded(CumulativeLiftGasUsedIndex) Or m_IsIncluded(RateLiftGasUsedIndex) Then profileData.Numbers(CumulativeLiftGasUsedIndex, index1) = 0.0
          If m_IsIncluded(CumulativeFlareIndex) Or m_IsIncluded(RateFlareIndex) Then profileData.Numbers(CumulativeFlareIndex, index1) = 0.0
          If m_IsIncluded(CumulativeFuelGasIndex) Or m_IsIncluded(RateFuelGasIndex) Then profileData.Numbers(CumulativeFuelGasIndex, index1) = 0.0
          If m_IsIncluded(CumulativeFuelOilIndex) Or m_IsIncluded(RateFuelOilIndex) Then profileData.Numbers(CumulativeFuelOilIndex, index1) = 0.0
          If m_IsIncluded(CumulativeLiquidIndex) Or m_IsIncluded(RateLiquidIndex) Then profileData.Numbers(CumulativeLiquidIndex, index1) = 0.0
          index2 = index1
        Else
          Dim cumulativesFns As SetOfCumulativesOrRatesAsXYFns = p.CumulativesAsXYfnsOfTime
          ' A cumulative row is filled when either the cumulative or the matching rate is
          ' included, because rates derived from cumulatives are differences of these rows. This
          ' block must therefore run before the rate block in the same pass.
          If m_IsIncluded(CumulativeOilIndex) Or m_IsIncluded(RateOilIndex) Then profileData.Numbers(CumulativeOilIndex, index1) = m_liquidConvFactor * cumulativesFns.Oil.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeCondensateIndex) Or m_IsIncluded(RateCondensateIndex) Then profileData.Numbers(CumulativeCondensateIndex, index1) = m_liquidConvFactor * cumulativesFns.Condensate.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeTotalGasIndex) Or m_IsIncluded(RateTotalGasIndex) Then profileData.Numbers(CumulativeTotalGasIndex, index1) = m_gasConvFactor * cumulativesFns.TotalGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeProdGasIndex) Or m_IsIncluded(RateProdGasIndex) Then profileData.Numbers(CumulativeProdGasIndex, index1) = m_gasConvFactor * cumulativesFns.ProducedGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeSolutionGasIndex) Or m_IsIncluded(RateSolutionGasIndex) Then profileData.Numbers(CumulativeSolutionGasIndex, index1) = m_gasConvFactor * cumulativesFns.SolutionGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeWaterIndex) Or m_IsIncluded(RateWaterIndex) Then profileData.Numbers(CumulativeWaterIndex, index1) = m_liquidConvFactor * cumulativesFns.Water.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeLiftGasIndex) Or m_IsIncluded(RateLiftGasIndex) Then profileData.Numbers(CumulativeLiftGasIndex, index1) = m_gasConvFactor * cumulativesFns.LiftGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeInjGasIndex) Or m_IsIncluded(RateInjGasIndex) Then profileData.Numbers(CumulativeInjGasIndex, index1) = m_gasConvFactor * cumulativesFns.InjectionGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeInjWaterIndex) Or m_IsIncluded(RateInjWaterIndex) Then profileData.Numbers(CumulativeInjWaterIndex, index1) = m_liquidConvFactor * cumulativesFns.InjectionWater.f_Linear(d1, allowExtrapolation:=False)
          ' Operating days carry no unit factor, so the uptime fraction derived from them stays
          ' a fraction of calendar days.
          If m_IsIncluded(CumulativeUptimeIndex) Or m_IsIncluded(RateUptimeFractionIndex) Then profileData.Numbers(CumulativeUptimeIndex, index1) = cumulativesFns.OperatingDays.f_Linear(d1, allowExtrapolation:=False)
          ' The user-defined fluid has its own conversion factor, separate from the liquid and
          ' gas factors.
          If m_IsIncluded(CumulativeUdfIndex) Or m_IsIncluded(RateUdfIndex) Then profileData.Numbers(CumulativeUdfIndex, index1) = m_UdfConvFactor * cumulativesFns.UserDefinedFluid.f_Linear(d1, allowExtrapolation:=False)
          'Powers and GHG
          If m_IsIncluded(CumulativePowerSuppliedIndex) Or m_IsIncluded(RatePowerSuppliedIndex) Then profileData.Numbers(CumulativePowerSuppliedIndex, index1) = m_powerConvFactor * cumulativesFns.PowerSupplied.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativePowerUsedIndex) Or m_IsIncluded(RatePowerUsedIndex) Then profileData.Numbers(CumulativePowerUsedIndex, index1) = m_powerConvFactor * cumulativesFns.PowerUsed.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativePowerGeneratedIndex) Or m_IsIncluded(RatePowerGeneratedIndex) Then profileData.Numbers(CumulativePowerGeneratedIndex, index1) = m_powerConvFactor * cumulativesFns.PowerGenerated.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeGHGIndex) Or m_IsIncluded(RateGHGIndex) Then profileData.Numbers(CumulativeGHGIndex, index1) = m_GHGConvFactor * cumulativesFns.GHG.f_Linear(d1, allowExtrapolation:=False)
          'Calculated quantities
          If m_IsIncluded(CumulativeVoidageIndex) Or m_IsIncluded(RateVoidageIndex) Then profileData.Numbers(CumulativeVoidageIndex, index1) = m_liquidConvFactor * cumulativesFns.Voidage.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeReplacementIndex) Or m_IsIncluded(RateReplacementInjectionIndex) Then profileData.Numbers(CumulativeReplacementIndex, index1) = m_liquidConvFactor * cumulativesFns.Replacement.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeLiftGasUsedIndex) Or m_IsIncluded(RateLiftGasUsedIndex) Then profileData.Numbers(CumulativeLiftGasUsedIndex, index1) = m_gasConvFactor * cumulativesFns.LiftGasUsed.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeFlareIndex) Or m_IsIncluded(RateFlareIndex) Then profileData.Numbers(CumulativeFlareIndex, index1) = m_gasConvFactor * cumulativesFns.Flare.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeFuelGasIndex) Or m_IsIncluded(RateFuelGasIndex) Then profileData.Numbers(CumulativeFuelGasIndex, index1) = m_gasConvFactor * cumulativesFns.FuelGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeFuelOilIndex) Or m_IsIncluded(RateFuelOilIndex) Then profileData.Numbers(CumulativeFuelOilIndex, index1) = m_liquidConvFactor * cumulativesFns.FuelOil.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(CumulativeLiquidIndex) Or m_IsIncluded(RateLiquidIndex) Then profileData.Numbers(CumulativeLiquidIndex, index1) = m_liquidConvFactor * cumulativesFns.Liquid.f_Linear(d1, allowExtrapolation:=False)
          cumulativesFns = Nothing
        End If
      End If

      'Rates
      If includeRates Then

        '   To obtain correct values for the first data point when calculating rates from cumulatives, instead calculate them starting from the second data point:
        '   * rates between the first two data points are assigned to the first data point
        '   * rates between the second two data points are assigned to the second data point
        '   * assume zero rates at the last date
        If (p Is Nothing) OrElse p.RatesCalculatedFromCumulatives Then
          ' The first date has no previous interval, so nothing is written until index1 = 1,
          ' which then fills column 0.
          If index1 > 0 Then
            ' d is the interval length in days. If two consecutive dates are equal, d is 0, and
            ' the Double division below then yields Infinity or NaN.
            Dim d As Double = (profileData.Dates(index1) - profileData.Dates(index1 - 1)).TotalDays
            ' There are three cases. If the previous column held real cumulatives, rates are a
            ' plain difference. If the previous column was the last one without data, the
            ' source's own cumulative at its start takes the place of the zero placeholder.
            ' Otherwise both ends lack data and the rates are set to zero. Example: cumulatives
            ' of 100 on 1 Jan and 400 on 31 Jan give (400 - 100) / 30 = 10 per day, stored on 1
            ' Jan.
            If index1 - 1 > index2 Then
              'Simple interval-average calculation between this and the previous data point
              If m_IsIncluded(RateOilIndex) Then profileData.Numbers(RateOilIndex, index1 - 1) = (profileData.Numbers(CumulativeOilIndex, index1) - profileData.Numbers(CumulativeOilIndex, index1 - 1)) / d
              If m_IsIncluded(RateCondensateIndex) Then profileData.Numbers(RateCondensateIndex, index1 - 1) = (profileData.Numbers(CumulativeCondensateIndex, index1) - profileData.Numbers(CumulativeCondensateIndex, index1 - 1)) / d
              If m_IsIncluded(RateTotalGasIndex) Then profileData.Numbers(RateTotalGasIndex, index1 - 1) = (profileData.Numbers(CumulativeTotalGasIndex, index1) - profileData.Numbers(CumulativeTotalGasIndex, index1 - 1)) / d
              If m_IsIncluded(RateProdGasIndex) Then profileData.Numbers(RateProdGasIndex, index1 - 1) = (profileData.Numbers(CumulativeProdGasIndex, index1) - profileData.Numbers(CumulativeProdGasIndex, index1 - 1)) / d
              If m_IsIncluded(RateSolutionGasIndex) Then profileData.Numbers(RateSolutionGasIndex, index1 - 1) = (profileData.Numbers(CumulativeSolutionGasIndex, index1) - profileData.Numbers(CumulativeSolutionGasIndex, index1 - 1)) / d
              If m_IsIncluded(RateWaterIndex) Then profileData.Numbers(RateWaterIndex, index1 - 1) = (profileData.Numbers(CumulativeWaterIndex, index1) - profileData.Numbers(CumulativeWaterIndex, index1 - 1)) / d
              If m_IsIncluded(RateLiftGasIndex) Then profileData.Numbers(RateLiftGasIndex, index1 - 1) = (profileData.Numbers(CumulativeLiftGasIndex, index1) - profileData.Numbers(CumulativeLiftGasIndex, index1 - 1)) / d
              If m_IsIncluded(RateInjGasIndex) Then profileData.Numbers(RateInjGasIndex, index1 - 1) = (profileData.Numbers(CumulativeInjGasIndex, index1) - profileData.Numbers(CumulativeInjGasIndex, index1 - 1)) / d
              If m_IsIncluded(RateInjWaterIndex) Then profileData.Numbers(RateInjWaterIndex, index1 - 1) = (profileData.Numbers(CumulativeInjWaterIndex, index1) - profileData.Numbers(CumulativeInjWaterIndex, index1 - 1)) / d
              If m_IsIncluded(RateUdfIndex) Then profileData.Numbers(RateUdfIndex, index1 - 1) = (profileData.Numbers(CumulativeUdfIndex, index1) - profileData.Numbers(CumulativeUdfIndex, index1 - 1)) / d
              '        -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(RatePowerSuppliedIndex) Then profileData.Numbers(RatePowerSuppliedIndex, index1 - 1) = (profileData.Numbers(CumulativePowerSuppliedIndex, index1) - profileData.Numbers(CumulativePowerSuppliedIndex, index1 - 1)) / d
              If m_IsIncluded(RatePowerUsedIndex) Then profileData.Numbers(RatePowerUsedIndex, index1 - 1) = (profileData.Numbers(CumulativePowerUsedIndex, index1) - profileData.Numbers(CumulativePowerUsedIndex, index1 - 1)) / d
              If m_IsIncluded(RatePowerGeneratedIndex) Then profileData.Numbers(RatePowerGeneratedIndex, index1 - 1) = (profileData.Numbers(CumulativePowerGeneratedIndex, index1) - profileData.Numbers(CumulativePowerGeneratedIndex, index1 - 1)) / d
              If m_IsIncluded(RateGHGIndex) Then profileData.Numbers(RateGHGIndex, index1 - 1) = (profileData.Numbers(CumulativeGHGIndex, index1) - profileData.Numbers(CumulativeGHGIndex, index1 - 1)) / d
              '        -> Calculated quantities
              If m_IsIncluded(RateVoidageIndex) Then profileData.Numbers(RateVoidageIndex, index1 - 1) = (profileData.Numbers(CumulativeVoidageIndex, index1) - profileData.Numbers(CumulativeVoidageIndex, index1 - 1)) / d
              If m_IsIncluded(RateReplacementInjectionIndex) Then profileData.Numbers(RateReplacementInjectionIndex, index1 - 1) = (profileData.Numbers(CumulativeReplacementIndex, index1) - profileData.Numbers(CumulativeReplacementIndex, index1 - 1)) / d
              If m_IsIncluded(RateLiftGasUsedIndex) Then profileData.Numbers(RateLiftGasUsedIndex, index1 - 1) = (profileData.Numbers(CumulativeLiftGasUsedIndex, index1) - profileData.Numbers(CumulativeLiftGasUsedIndex, index1 - 1)) / d
              If m_IsIncluded(RateLiquidIndex) Then profileData.Numbers(RateLiquidIndex, index1 - 1) = (profileData.Numbers(CumulativeLiquidIndex, index1) - profileData.Numbers(CumulativeLiquidIndex, index1 - 1)) / d
              If m_IsIncluded(RateFlareIndex) Then profileData.Numbers(RateFlareIndex, index1 - 1) = (profileData.Numbers(CumulativeFlareIndex, index1) - profileData.Numbers(CumulativeFlareIndex, index1 - 1)) / d
              If m_IsIncluded(RateFuelGasIndex) Then profileData.Numbers(RateFuelGasIndex, index1 - 1) = (profileData.Numbers(CumulativeFuelGasIndex, index1) - profileData.Numbers(CumulativeFuelGasIndex, index1 - 1)) / d
              If m_IsIncluded(RateFuelOilIndex) Then profileData.Numbers(RateFuelOilIndex, index1 - 1) = (profileData.Numbers(CumulativeFuelOilIndex, index1) - profileData.Numbers(CumulativeFuelOilIndex, index1 - 1)) / d

              If m_IsIncluded(RateUptimeFractionIndex) Then
                'Uptime fraction: special case of the interval in which the source changes from historical to current data
                Dim dDownPrevious, dUpCurrent, uptimeFraction As Double
                ' This case covers the interval from the last historical date to the first
                ' source date. The two cumulative series come from different profiles, so the
                ' operating days are split at the source start d2 instead of being subtracted
                ' across profiles. In this branch, only uptime gets this split.
                If (index1 = index3 + 1) And (historicalProfile IsNot Nothing) Then
                  dDownPrevious = historicalProfile.CumulativesAsXYfnsOfTime.OperatingDays.f_Linear(d2, allowExtrapolation:=False) - profileData.Numbers(CumulativeUptimeIndex, index1 - 1)
                  dUpCurrent = profileData.Numbers(CumulativeUptimeIndex, index1) - sourceProfile.CumulativesAsXYfnsOfTime.OperatingDays.f_Linear(d2, allowExtrapolation:=False)
                  ' Example: previous date 1 Jan, source start 11 Jan, current date 31 Jan. 8
                  ' historical operating days up to 11 Jan plus 20 source operating days after
                  ' it give (8 + 20) / 30, about 0.93.
                  uptimeFraction = (dDownPrevious + dUpCurrent) / d
                Else
                  ' Operating days are already in days, so their difference divided by calendar
                  ' days is the uptime fraction for the interval.
                  uptimeFraction = (profileData.Numbers(CumulativeUptimeIndex, index1) - profileData.Numbers(CumulativeUptimeIndex, index1 - 1)) / d
                End If
                profileData.Numbers(RateUptimeFractionIndex, index1 - 1) = uptimeFraction
              End If

            ElseIf index1 - 1 = index2 Then

              ' Get values at the first date of the source profile, since the cumulatives stored for the previous date are zero
              Dim cumulativesFns As SetOfCumulativesOrRatesAsXYFns = sourceProfile.CumulativesAsXYfnsOfTime
              ' The previous column holds zero placeholders, so the source cumulative at its
              ' first date d2 is subtracted instead. The increment after the source start is
              ' still divided by the whole interval d. Example: 50 at the source start and 350
              ' at the current date over d = 30 give 10 per day.
              If m_IsIncluded(RateOilIndex) Then profileData.Numbers(RateOilIndex, index1 - 1) = (profileData.Numbers(CumulativeOilIndex, index1) - m_liquidConvFactor * cumulativesFns.Oil.f_Linear(d2)) / d
              If m_IsIncluded(RateCondensateIndex) Then profileData.Numbers(RateCondensateIndex, index1 - 1) = (profileData.Numbers(CumulativeCondensateIndex, index1) - m_liquidConvFactor * cumulativesFns.Condensate.f_Linear(d2)) / d
              If m_IsIncluded(RateTotalGasIndex) Then profileData.Numbers(RateTotalGasIndex, index1 - 1) = (profileData.Numbers(CumulativeTotalGasIndex, index1) - m_gasConvFactor * cumulativesFns.TotalGas.f_Linear(d2)) / d
              If m_IsIncluded(RateProdGasIndex) Then profileData.Numbers(RateProdGasIndex, index1 - 1) = (profileData.Numbers(CumulativeProdGasIndex, index1) - m_gasConvFactor * cumulativesFns.ProducedGas.f_Linear(d2)) / d
              If m_IsIncluded(RateSolutionGasIndex) Then profileData.Numbers(RateSolutionGasIndex, index1 - 1) = (profileData.Numbers(CumulativeSolutionGasIndex, index1) - m_gasConvFactor * cumulativesFns.SolutionGas.f_Linear(d2)) / d
              If m_IsIncluded(RateWaterIndex) Then profileData.Numbers(RateWaterIndex, index1 - 1) = (profileData.Numbers(CumulativeWaterIndex, index1) - m_liquidConvFactor * cumulativesFns.Water.f_Linear(d2)) / d
              If m_IsIncluded(RateLiftGasIndex) Then profileData.Numbers(RateLiftGasIndex, index1 - 1) = (profileData.Numbers(CumulativeLiftGasIndex, index1) - m_gasConvFactor * cumulativesFns.LiftGas.f_Linear(d2)) / d
              If m_IsIncluded(RateInjGasIndex) Then profileData.Numbers(RateInjGasIndex, index1 - 1) = (profileData.Numbers(CumulativeInjGasIndex, index1) - m_gasConvFactor * cumulativesFns.InjectionGas.f_Linear(d2)) / d
              If m_IsIncluded(RateInjWaterIndex) Then profileData.Numbers(RateInjWaterIndex, index1 - 1) = (profileData.Numbers(CumulativeInjWaterIndex, index1) - m_liquidConvFactor * cumulativesFns.InjectionWater.f_Linear(d2)) / d
              If m_IsIncluded(RateUdfIndex) Then profileData.Numbers(RateUdfIndex, index1 - 1) = (profileData.Numbers(CumulativeUdfIndex, index1) - m_UdfConvFactor * cumulativesFns.UserDefinedFluid.f_Linear(d2)) / d
              '        -> Uptime fraction
              If m_IsIncluded(RateUptimeFractionIndex) Then profileData.Numbers(RateUptimeFractionIndex, index1 - 1) = (profileData.Numbers(CumulativeUptimeIndex, index1) - cumulativesFns.OperatingDays.f_Linear(d2)) / d
              '        -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(RatePowerSuppliedIndex) Then profileData.Numbers(RatePowerSuppliedIndex, index1 - 1) = (profileData.Numbers(CumulativePowerSuppliedIndex, index1) - m_powerConvFactor * cumulativesFns.PowerSupplied.f_Linear(d2)) / d
              If m_IsIncluded(RatePowerUsedIndex) Then profileData.Numbers(RatePowerUsedIndex, index1 - 1) = (profileData.Numbers(CumulativePowerUsedIndex, index1) - m_powerConvFactor * cumulativesFns.PowerUsed.f_Linear(d2)) / d
              If m_IsIncluded(RatePowerGeneratedIndex) Then profileData.Numbers(RatePowerGeneratedIndex, index1 - 1) = (profileData.Numbers(CumulativePowerGeneratedIndex, index1) - m_powerConvFactor * cumulativesFns.PowerGenerated.f_Linear(d2)) / d
              If m_IsIncluded(RateGHGIndex) Then profileData.Numbers(RateGHGIndex, index1 - 1) = (profileData.Numbers(CumulativeGHGIndex, index1) - m_GHGConvFactor * cumulativesFns.GHG.f_Linear(d2)) / d
              '        -> Calculated quantities
              If m_IsIncluded(RateVoidageIndex) Then profileData.Numbers(RateVoidageIndex, index1 - 1) = (profileData.Numbers(CumulativeVoidageIndex, index1) - m_liquidConvFactor * cumulativesFns.Voidage.f_Linear(d2)) / d
              If m_IsIncluded(RateReplacementInjectionIndex) Then profileData.Numbers(RateReplacementInjectionIndex, index1 - 1) = (profileData.Numbers(CumulativeReplacementIndex, index1) - m_liquidConvFactor * cumulativesFns.Replacement.f_Linear(d2)) / d
              If m_IsIncluded(RateLiftGasUsedIndex) Then profileData.Numbers(RateLiftGasUsedIndex, index1 - 1) = (profileData.Numbers(CumulativeLiftGasUsedIndex, index1) - m_gasConvFactor * cumulativesFns.LiftGasUsed.f_Linear(d2)) / d
              If m_IsIncluded(RateLiquidIndex) Then profileData.Numbers(RateLiquidIndex, index1 - 1) = (profileData.Numbers(CumulativeLiquidIndex, index1) - m_liquidConvFactor * cumulativesFns.Liquid.f_Linear(d2)) / d
              If m_IsIncluded(RateFlareIndex) Then profileData.Numbers(RateFlareIndex, index1 - 1) = (profileData.Numbers(CumulativeFlareIndex, index1) - m_gasConvFactor * cumulativesFns.Flare.f_Linear(d2)) / d
              If m_IsIncluded(RateFuelGasIndex) Then profileData.Numbers(RateFuelGasIndex, index1 - 1) = (profileData.Numbers(CumulativeFuelGasIndex, index1) - m_gasConvFactor * cumulativesFns.FuelGas.f_Linear(d2)) / d
              If m_IsIncluded(RateFuelOilIndex) Then profileData.Numbers(RateFuelOilIndex, index1 - 1) = (profileData.Numbers(CumulativeFuelOilIndex, index1) - m_liquidConvFactor * cumulativesFns.FuelOil.f_Linear(d2)) / d
              cumulativesFns = Nothing

            Else
              'Previous interval was before any actual data - set rates to zero
              If m_IsIncluded(RateOilIndex) Then profileData.Numbers(RateOilIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateCondensateIndex) Then profileData.Numbers(RateCondensateIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateTotalGasIndex) Then profileData.Numbers(RateTotalGasIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateProdGasIndex) Then profileData.Numbers(RateProdGasIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateSolutionGasIndex) Then profileData.Numbers(RateSolutionGasIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateWaterIndex) Then profileData.Numbers(RateWaterIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateLiftGasIndex) Then profileData.Numbers(RateLiftGasIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateInjGasIndex) Then profileData.Numbers(RateInjGasIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateInjWaterIndex) Then profileData.Numbers(RateInjWaterIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateUdfIndex) Then profileData.Numbers(RateUdfIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateUptimeFractionIndex) Then profileData.Numbers(RateUptimeFractionIndex, index1 - 1) = 0.0
              '      -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(RatePowerSuppliedIndex) Then profileData.Numbers(RatePowerSuppliedIndex, index1 - 1) = 0.0
              If m_IsIncluded(RatePowerUsedIndex) Then profileData.Numbers(RatePowerUsedIndex, index1 - 1) = 0.0
              If m_IsIncluded(RatePowerGeneratedIndex) Then profileData.Numbers(RatePowerGeneratedIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateGHGIndex) Then profileData.Numbers(RateGHGIndex, index1 - 1) = 0.0
              '      -> Calculated quantities
              If m_IsIncluded(RateVoidageIndex) Then profileData.Numbers(RateVoidageIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateReplacementInjectionIndex) Then profileData.Numbers(RateReplacementInjectionIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateLiftGasUsedIndex) Then profileData.Numbers(RateLiftGasUsedIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateLiquidIndex) Then profileData.Numbers(RateLiquidIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateFlareIndex) Then profileData.Numbers(RateFlareIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateFuelGasIndex) Then profileData.Numbers(RateFuelGasIndex, index1 - 1) = 0.0
              If m_IsIncluded(RateFuelOilIndex) Then profileData.Numbers(RateFuelOilIndex, index1 - 1) = 0.0
            End If
          End If

        Else
          'Interpolate rates directly
          If index1 > 0 Then
            ' date2 is rebuilt from d1, which is the OADate of profileData.Dates(index1).
            Dim date2 As Date = Date.FromOADate(d1)
            Dim date1 As Date = profileData.Dates(index1 - 1)
            ' The whole interval is averaged from p when the previous date already lies in the
            ' source period, or when there is no historical profile. Otherwise, any interval
            ' that ends at or before the first source date, or that crosses it, goes to the
            ' combined branch below. This includes intervals lying entirely inside the
            ' historical period.
            If (index1 - 1 > index3) Or (historicalProfile Is Nothing) Then
              '      Average all rates for the given interval
              Dim p1 As DatabaseProductionProfile = p
              ' p1 is p for the current date, so the average is taken over [date1, date2] from
              ' that single profile.
              If m_IsIncluded(RateOilIndex) Then profileData.Numbers(RateOilIndex, index1 - 1) = m_liquidConvFactor * p1.Oil.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateCondensateIndex) Then profileData.Numbers(RateCondensateIndex, index1 - 1) = m_liquidConvFactor * p1.Condensate.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateTotalGasIndex) Then profileData.Numbers(RateTotalGasIndex, index1 - 1) = m_gasConvFactor * p1.TotalGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateProdGasIndex) Then profileData.Numbers(RateProdGasIndex, index1 - 1) = m_gasConvFactor * p1.ProdGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateSolutionGasIndex) Then profileData.Numbers(RateSolutionGasIndex, index1 - 1) = m_gasConvFactor * p1.SolutionGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateWaterIndex) Then profileData.Numbers(RateWaterIndex, index1 - 1) = m_liquidConvFactor * p1.Water.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateLiftGasIndex) Then profileData.Numbers(RateLiftGasIndex, index1 - 1) = m_gasConvFactor * p1.LiftGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateInjGasIndex) Then profileData.Numbers(RateInjGasIndex, index1 - 1) = m_gasConvFactor * p1.InjectionGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateInjWaterIndex) Then profileData.Numbers(RateInjWaterIndex, index1 - 1) = m_liquidConvFactor * p1.InjectionWater.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateUdfIndex) Then profileData.Numbers(RateUdfIndex, index1 - 1) = m_UdfConvFactor * p1.UserDefinedFluid.AverageCalDayRateInDateRange(date1, date2, False)
              ' Uptime is averaged as a fraction and has no unit factor.
              If m_IsIncluded(RateUptimeFractionIndex) Then profileData.Numbers(RateUptimeFractionIndex, index1 - 1) = p1.AverageUptimeFractionInDateRange(date1, date2)
              '      -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(RatePowerSuppliedIndex) Then profileData.Numbers(RatePowerSuppliedIndex, index1 - 1) = m_powerConvFactor * p1.PowerSupplied.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RatePowerUsedIndex) Then profileData.Numbers(RatePowerUsedIndex, index1 - 1) = m_powerConvFactor * p1.PowerUsed.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RatePowerGeneratedIndex) Then profileData.Numbers(RatePowerGeneratedIndex, index1 - 1) = m_powerConvFactor * p1.PowerGenerated.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateGHGIndex) Then profileData.Numbers(RateGHGIndex, index1 - 1) = m_GHGConvFactor * p1.GHG.AverageCalDayRateInDateRange(date1, date2, False)
              '      -> Calculated quantities
              If m_IsIncluded(RateVoidageIndex) Then profileData.Numbers(RateVoidageIndex, index1 - 1) = m_liquidConvFactor * p1.Voidage.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateReplacementInjectionIndex) Then profileData.Numbers(RateReplacementInjectionIndex, index1 - 1) = m_liquidConvFactor * p1.Replacement.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateLiftGasUsedIndex) Then profileData.Numbers(RateLiftGasUsedIndex, index1 - 1) = m_gasConvFactor * p1.LiftGasUsed.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateLiquidIndex) Then profileData.Numbers(RateLiquidIndex, index1 - 1) = m_liquidConvFactor * p1.Liquid.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateFlareIndex) Then profileData.Numbers(RateFlareIndex, index1 - 1) = m_gasConvFactor * p1.Flare.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateFuelGasIndex) Then profileData.Numbers(RateFuelGasIndex, index1 - 1) = m_gasConvFactor * p1.FuelGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(RateFuelOilIndex) Then profileData.Numbers(RateFuelOilIndex, index1 - 1) = m_liquidConvFactor * p1.FuelOil.AverageCalDayRateInDateRange(date1, date2, False)
              p1 = Nothing
            Else
              '      Combine the historical increment up to the end date with the average rates of actual data from the start of actual data to the end date,
              '      and divide by the length of the interval.
              Dim dateStart As Date = Date.FromOADate(d2)
              ' tD is the number of days from the source start to the end of the interval. It is
              ' clamped at zero, so an interval lying wholly before the source start adds no
              ' source volume and its rate comes only from the historical increment.
              Dim tD As Double = (date2 - dateStart).TotalDays()
              If tD < 0 Then tD = 0
              ' dD is the full interval length. The combined volume is spread over all of it.
              Dim dD As Double = (date2 - date1).TotalDays
              If m_IsIncluded(RateOilIndex) Then
                ' old is the historical cumulative at the end date minus the stored cumulative
                ' at the start date. Extrapolation is allowed because the end date may lie past
                ' the historical data. Example: date1 = 1 Jan, source start 11 Jan, date2 = 31
                ' Jan give tD = 20 and dD = 30, so rate = (old + 20 × source average rate) / 30.
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Oil.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeOilIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Oil.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateOilIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateCondensateIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Condensate.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeCondensateIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Condensate.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateCondensateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateTotalGasIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.TotalGas.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeTotalGasIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.TotalGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateTotalGasIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateProdGasIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.ProducedGas.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeProdGasIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.ProdGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateProdGasIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateSolutionGasIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.SolutionGas.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeSolutionGasIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.SolutionGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateSolutionGasIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateWaterIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Water.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeWaterIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Water.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateWaterIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateLiftGasIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.LiftGas.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeLiftGasIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.LiftGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateLiftGasIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateInjGasIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.InjectionGas.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeInjGasIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.InjectionGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateInjGasIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateInjWaterIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.InjectionWater.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeInjWaterIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.InjectionWater.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateInjWaterIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateUdfIndex) Then
                ' For the user-defined fluid the historical part is taken as zero, so only the
                ' source volume after its start contributes.
                Dim old As Double = 0.0
                Dim d As Double = m_UdfConvFactor * tD * p.UserDefinedFluid.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateUdfIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateUptimeFractionIndex) Then
                Dim old As Double = historicalProfile.CumulativesAsXYfnsOfTime.OperatingDays.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeUptimeIndex, index1 - 1)
                ' tD × average uptime fraction is the number of source operating days. It is
                ' added to the historical operating days before dividing by the interval length.
                Dim d As Double = tD * p.AverageUptimeFractionInDateRange(dateStart, date2)
                profileData.Numbers(RateUptimeFractionIndex, index1 - 1) = (old + d) / dD
              End If
              '      -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(RatePowerSuppliedIndex) Then
                Dim old As Double = m_powerConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.PowerSupplied.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativePowerSuppliedIndex, index1 - 1)
                Dim d As Double = m_powerConvFactor * tD * p.PowerSupplied.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RatePowerSuppliedIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RatePowerUsedIndex) Then
                Dim old As Double = m_powerConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.PowerUsed.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativePowerUsedIndex, index1 - 1)
                Dim d As Double = m_powerConvFactor * tD * p.PowerUsed.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RatePowerUsedIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RatePowerGeneratedIndex) Then
                Dim old As Double = m_powerConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.PowerGenerated.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativePowerGeneratedIndex, index1 - 1)
                Dim d As Double = m_powerConvFactor * tD * p.PowerGenerated.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RatePowerGeneratedIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateGHGIndex) Then
                Dim old As Double = m_GHGConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.GHG.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeGHGIndex, index1 - 1)
                Dim d As Double = m_GHGConvFactor * tD * p.GHG.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateGHGIndex, index1 - 1) = (old + d) / dD
              End If
              '      -> Calculated quantities
              If m_IsIncluded(RateVoidageIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Voidage.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeVoidageIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Voidage.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateVoidageIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateReplacementInjectionIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Replacement.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeReplacementIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Replacement.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateReplacementInjectionIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateLiftGasUsedIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.LiftGasUsed.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeLiftGasUsedIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.LiftGasUsed.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateLiftGasUsedIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateLiquidIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Liquid.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeLiquidIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Liquid.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateLiquidIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateFlareIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Flare.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeFlareIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.Flare.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateFlareIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateFuelGasIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.FuelGas.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeFuelGasIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.FuelGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateFuelGasIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(RateFuelOilIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.FuelOil.f_Linear(d1, allowExtrapolation:=True) - profileData.Numbers(CumulativeFuelOilIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.FuelOil.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(RateFuelOilIndex, index1 - 1) = (old + d) / dD
              End If
            End If
          End If
        End If

        ' Special case: assume all rates are 0 at the last date
        If index1 = dateIndexUpperBound Then
          ' The last date starts no interval, so its rates are set to zero. This runs after the
          ' interval step above, which wrote the previous column, so nothing is overwritten.
          ' With a single date, every included rate is zero.
          If m_IsIncluded(RateOilIndex) Then profileData.Numbers(RateOilIndex, index1) = 0.0
          If m_IsIncluded(RateCondensateIndex) Then profileData.Numbers(RateCondensateIndex, index1) = 0.0
          If m_IsIncluded(RateTotalGasIndex) Then profileData.Numbers(RateTotalGasIndex, index1) = 0.0
          If m_IsIncluded(RateProdGasIndex) Then profileData.Numbers(RateProdGasIndex, index1) = 0.0
          If m_IsIncluded(RateSolutionGasIndex) Then profileData.Numbers(RateSolutionGasIndex, index1) = 0.0
          If m_IsIncluded(RateWaterIndex) Then profileData.Numbers(RateWaterIndex, index1) = 0.0
          If m_IsIncluded(RateLiftGasIndex) Then profileData.Numbers(RateLiftGasIndex, index1) = 0.0
          If m_IsIncluded(RateInjGasIndex) Then profileData.Numbers(RateInjGasIndex, index1) = 0.0
          If m_IsIncluded(RateInjWaterIndex) Then profileData.Numbers(RateInjWaterIndex, index1) = 0.0
          If m_IsIncluded(RateUdfIndex) Then profileData.Numbers(RateUdfIndex, index1) = 0.0
          If m_IsIncluded(RateUptimeFractionIndex) Then profileData.Numbers(RateUptimeFractionIndex, index1) = 0.0
          ' -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
          If m_IsIncluded(RatePowerSuppliedIndex) Then profileData.Numbers(RatePowerSuppliedIndex, index1) = 0.0
          If m_IsIncluded(RatePowerUsedIndex) Then profileData.Numbers(RatePowerUsedIndex, index1) = 0.0
          If m_IsIncluded(RatePowerGeneratedIndex) Then profileData.Numbers(RatePowerGeneratedIndex, index1) = 0.0
          If m_IsIncluded(RateGHGIndex) Then profileData.Numbers(RateGHGIndex, index1) = 0.0
          '  -> Calculated quantities
          If m_IsIncluded(RateVoidageIndex) Then profileData.Numbers(RateVoidageIndex, index1) = 0.0
          If m_IsIncluded(RateReplacementInjectionIndex) Then profileData.Numbers(RateReplacementInjectionIndex, index1) = 0.0
          If m_IsIncluded(RateLiftGasUsedIndex) Then profileData.Numbers(RateLiftGasUsedIndex, index1) = 0.0
          If m_IsIncluded(RateLiquidIndex) Then profileData.Numbers(RateLiquidIndex, index1) = 0.0
          If m_IsIncluded(RateFlareIndex) Then profileData.Numbers(RateFlareIndex, index1) = 0.0
          If m_IsIncluded(RateFuelGasIndex) Then profileData.Numbers(RateFuelGasIndex, index1) = 0.0
          If m_IsIncluded(RateFuelOilIndex) Then profileData.Numbers(RateFuelOilIndex, index1) = 0.0
        End If
      End If

      'Pressures
      If includePressures Then
        ' Pressures are interpolated without extrapolation and are zero for dates with no data.
        If p IsNot Nothing Then
          Dim cumulativesFns As SetOfCumulativesOrRatesAsXYFns = p.CumulativesAsXYfnsOfTime
          If m_IsIncluded(ReservoirPressureIndex) Then profileData.Numbers(ReservoirPressureIndex, index1) = m_pressConvFactor * cumulativesFns.ReservoirOrInPressure.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(BottomHolePressureIndex) Then profileData.Numbers(BottomHolePressureIndex, index1) = m_pressConvFactor * cumulativesFns.OutPressure.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(VoidageReplLocalReservoirPressureIndex) Then profileData.Numbers(VoidageReplLocalReservoirPressureIndex, index1) = m_pressConvFactor * cumulativesFns.LocalReservoirPressure.f_Linear(d1, allowExtrapolation:=False)
          cumulativesFns = Nothing
        Else
          If m_IsIncluded(ReservoirPressureIndex) Then profileData.Numbers(ReservoirPressureIndex, index1) = 0.0
          If m_IsIncluded(BottomHolePressureIndex) Then profileData.Numbers(BottomHolePressureIndex, index1) = 0.0
          If m_IsIncluded(VoidageReplLocalReservoirPressureIndex) Then profileData.Numbers(VoidageReplLocalReservoirPressureIndex, index1) = 0.0
        End If
      End If

      'Capacities
      If includeCapacities Then
        If p IsNot Nothing Then
          ' Capacities come from the capacity functions, not from the cumulative functions, but
          ' they use the same unit factors as the matching volumes.
          Dim capacitiesFns As SetOfCumulativesOrRatesAsXYFns = p.CapacitiesAsXYfnsOfTime
          If m_IsIncluded(OilCapacityIndex) Then profileData.Numbers(OilCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Oil.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(GasCapacityIndex) Then profileData.Numbers(GasCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.TotalGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(SalesGasCapacityIndex) Then profileData.Numbers(SalesGasCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.ProducedGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(WaterCapacityIndex) Then profileData.Numbers(WaterCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Water.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(LiquidCapacityIndex) Then profileData.Numbers(LiquidCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Liquid.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(LiftGasCapacityIndex) Then profileData.Numbers(LiftGasCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.LiftGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(InjectionGasCapacityIndex) Then profileData.Numbers(InjectionGasCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.InjectionGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(InjectionWaterCapacityIndex) Then profileData.Numbers(InjectionWaterCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.InjectionWater.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(UdfCapacityIndex) Then profileData.Numbers(UdfCapacityIndex, index1) = m_UdfConvFactor * capacitiesFns.UserDefinedFluid.f_Linear(d1, allowExtrapolation:=False)
          ' Power and GHG capacities
          If m_IsIncluded(PowerSuppliedCapacityIndex) Then profileData.Numbers(PowerSuppliedCapacityIndex, index1) = m_powerConvFactor * capacitiesFns.PowerSupplied.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(PowerUsedCapacityIndex) Then profileData.Numbers(PowerUsedCapacityIndex, index1) = m_powerConvFactor * capacitiesFns.PowerUsed.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(PowerGeneratedCapacityIndex) Then profileData.Numbers(PowerGeneratedCapacityIndex, index1) = m_powerConvFactor * capacitiesFns.PowerGenerated.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(GHGCapacityIndex) Then profileData.Numbers(GHGCapacityIndex, index1) = m_GHGConvFactor * capacitiesFns.GHG.f_Linear(d1, allowExtrapolation:=False)
          ' Calculated quantities
          If m_IsIncluded(VoidageCapacityIndex) Then profileData.Numbers(VoidageCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Voidage.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(ReplacementCapacityIndex) Then profileData.Numbers(ReplacementCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Replacement.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(LiftGasUsedCapacityIndex) Then profileData.Numbers(LiftGasUsedCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.LiftGasUsed.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(FlareCapacityIndex) Then profileData.Numbers(FlareCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.Flare.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(FuelGasCapacityIndex) Then profileData.Numbers(FuelGasCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.FuelGas.f_Linear(d1, allowExtrapolation:=False)
          If m_IsIncluded(FuelOilCapacityIndex) Then profileData.Numbers(FuelOilCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.FuelOil.f_Linear(d1, allowExtrapolation:=False)
          capacitiesFns = Nothing
        Else
          If m_IsIncluded(OilCapacityIndex) Then profileData.Numbers(OilCapacityIndex, index1) = 0.0
          If m_IsIncluded(GasCapacityIndex) Then profileData.Numbers(GasCapacityIndex, index1) = 0.0
          If m_IsIncluded(SalesGasCapacityIndex) Then profileData.Numbers(SalesGasCapacityIndex, index1) = 0.0
          If m_IsIncluded(WaterCapacityIndex) Then profileData.Numbers(WaterCapacityIndex, index1) = 0.0
          If m_IsIncluded(LiquidCapacityIndex) Then profileData.Numbers(LiquidCapacityIndex, index1) = 0.0
          If m_IsIncluded(LiftGasCapacityIndex) Then profileData.Numbers(LiftGasCapacityIndex, index1) = 0.0
          If m_IsIncluded(InjectionGasCapacityIndex) Then profileData.Numbers(InjectionGasCapacityIndex, index1) = 0.0
          If m_IsIncluded(InjectionWaterCapacityIndex) Then profileData.Numbers(InjectionWaterCapacityIndex, index1) = 0.0
          If m_IsIncluded(UdfCapacityIndex) Then profileData.Numbers(UdfCapacityIndex, index1) = 0.0
          ' Power and GHG capacities
          If m_IsIncluded(PowerSuppliedCapacityIndex) Then profileData.Numbers(PowerSuppliedCapacityIndex, index1) = 0.0
          If m_IsIncluded(PowerUsedCapacityIndex) Then profileData.Numbers(PowerUsedCapacityIndex, index1) = 0.0
          If m_IsIncluded(PowerGeneratedCapacityIndex) Then profileData.Numbers(PowerGeneratedCapacityIndex, index1) = 0.0
          If m_IsIncluded(GHGCapacityIndex) Then profileData.Numbers(GHGCapacityIndex, index1) = 0.0
          ' Calculated quantities
          If m_IsIncluded(VoidageCapacityIndex) Then profileData.Numbers(VoidageCapacityIndex, index1) = 0.0
          If m_IsIncluded(ReplacementCapacityIndex) Then profileData.Numbers(ReplacementCapacityIndex, index1) = 0.0
          If m_IsIncluded(LiftGasUsedCapacityIndex) Then profileData.Numbers(LiftGasUsedCapacityIndex, index1) = 0.0
          If m_IsIncluded(FlareCapacityIndex) Then profileData.Numbers(FlareCapacityIndex, index1) = 0.0
          If m_IsIncluded(FuelGasCapacityIndex) Then profileData.Numbers(FuelGasCapacityIndex, index1) = 0.0
          If m_IsIncluded(FuelOilCapacityIndex) Then profileData.Numbers(FuelOilCapacityIndex, index1) = 0.0
        End If
      End If

      'Compositions
      If includeCompositions Then
        If p IsNot Nothing Then
          ' A profile without a composition, or with an empty one, gives zeros for every
          ' included composition row.
          If p.Composition Is Nothing OrElse p.Composition.NoDataFound Then
            If m_IsIncluded(CompositionIndex_Gas_SpecificGravity) Then profileData.Numbers(CompositionIndex_Gas_SpecificGravity, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_C1) Then profileData.Numbers(CompositionIndex_Gas_C1, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_C2) Then profileData.Numbers(CompositionIndex_Gas_C2, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_C3) Then profileData.Numbers(CompositionIndex_Gas_C3, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_C4) Then profileData.Numbers(CompositionIndex_Gas_C4, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_C5) Then profileData.Numbers(CompositionIndex_Gas_C5, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_C6) Then profileData.Numbers(CompositionIndex_Gas_C6, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_C7) Then profileData.Numbers(CompositionIndex_Gas_C7, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_CO2) Then profileData.Numbers(CompositionIndex_Gas_CO2, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_N2) Then profileData.Numbers(CompositionIndex_Gas_N2, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_H2Sppm) Then profileData.Numbers(CompositionIndex_Gas_H2Sppm, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Gas_Other) Then profileData.Numbers(CompositionIndex_Gas_Other, index1) = 0.0
            If m_IsIncluded(CompositionIndex_Oil_SpecificGravity) Then profileData.Numbers(CompositionIndex_Oil_SpecificGravity, index1) = 0.0
          Else
            Dim compositionFns As CompositionAsXYFns = p.Composition.CumulativesAsXYfnsOfTime
            ' Unlike volumes and pressures, composition values are interpolated with
            ' extrapolation allowed.
            If m_IsIncluded(CompositionIndex_Gas_SpecificGravity) Then profileData.Numbers(CompositionIndex_Gas_SpecificGravity, index1) = compositionFns.Gas_SpecificGravity.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_C1) Then profileData.Numbers(CompositionIndex_Gas_C1, index1) = compositionFns.Gas_C1.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_C2) Then profileData.Numbers(CompositionIndex_Gas_C2, index1) = compositionFns.Gas_C2.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_C3) Then profileData.Numbers(CompositionIndex_Gas_C3, index1) = compositionFns.Gas_C3.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_C4) Then profileData.Numbers(CompositionIndex_Gas_C4, index1) = compositionFns.Gas_C4.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_C5) Then profileData.Numbers(CompositionIndex_Gas_C5, index1) = compositionFns.Gas_C5.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_C6) Then profileData.Numbers(CompositionIndex_Gas_C6, index1) = compositionFns.Gas_C6.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_C7) Then profileData.Numbers(CompositionIndex_Gas_C7, index1) = compositionFns.Gas_C7.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_CO2) Then profileData.Numbers(CompositionIndex_Gas_CO2, index1) = compositionFns.Gas_CO2.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_N2) Then profileData.Numbers(CompositionIndex_Gas_N2, index1) = compositionFns.Gas_N2.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_H2Sppm) Then profileData.Numbers(CompositionIndex_Gas_H2Sppm, index1) = compositionFns.Gas_H2Sppm.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Gas_Other) Then profileData.Numbers(CompositionIndex_Gas_Other, index1) = compositionFns.Gas_Other.f_Linear(d1, allowExtrapolation:=True)
            If m_IsIncluded(CompositionIndex_Oil_SpecificGravity) Then profileData.Numbers(CompositionIndex_Oil_SpecificGravity, index1) = compositionFns.Oil_SpecificGravity.f_Linear(d1, allowExtrapolation:=True)
            compositionFns = Nothing
          End If
        Else
          ' Dates with no data get zero compositions, just like every other group.
          If m_IsIncluded(CompositionIndex_Gas_SpecificGravity) Then profileData.Numbers(CompositionIndex_Gas_SpecificGravity, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_C1) Then profileData.Numbers(CompositionIndex_Gas_C1, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_C2) Then profileData.Numbers(CompositionIndex_Gas_C2, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_C3) Then profileData.Numbers(CompositionIndex_Gas_C3, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_C4) Then profileData.Numbers(CompositionIndex_Gas_C4, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_C5) Then profileData.Numbers(CompositionIndex_Gas_C5, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_C6) Then profileData.Numbers(CompositionIndex_Gas_C6, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_C7) Then profileData.Numbers(CompositionIndex_Gas_C7, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_CO2) Then profileData.Numbers(CompositionIndex_Gas_CO2, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_N2) Then profileData.Numbers(CompositionIndex_Gas_N2, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_H2Sppm) Then profileData.Numbers(CompositionIndex_Gas_H2Sppm, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Gas_Other) Then profileData.Numbers(CompositionIndex_Gas_Other, index1) = 0.0
          If m_IsIncluded(CompositionIndex_Oil_SpecificGravity) Then profileData.Numbers(CompositionIndex_Oil_SpecificGravity, index1) = 0.0
        End If
      End If

    Next
    'Get well information, if requested
    If m_formValues.isWellInfoNeeded Then
      ' Well information is loaded through ModelForWellInfo only when the source has no Entity
      ' yet. After that, the WellInformation_ properties and FindCategoryName are read from the
      ' profile.
      If sourceProfile.Entity Is Nothing Then
        sourceProfile.GetCategoryLookupAndOtherWellInformation(ModelForWellInfo)
      End If
      'Categorisations
      If (ModelForWellInfo IsNot Nothing) AndAlso (ModelForWellInfo.Categorisations.Count > 0) Then
        ' There is one category name per categorisation of ModelForWellInfo, in the model's own
        ' order. If the model has no categorisations, or is Nothing, CategoryNames is left as it
        ' was.
        ReDim profileData.CategoryNames(ModelForWellInfo.Categorisations.Count - 1)
        ' index1 is free again here because the date loop has finished.
        index1 = -1
        For Each cat As String In ModelForWellInfo.Categorisations
          index1 += 1
          profileData.CategoryNames(index1) = sourceProfile.FindCategoryName(cat)
        Next
      End If
      'Hierarchy names
      profileData.ParentField = sourceProfile.WellInformation_FieldName
      profileData.ParentReservoir = sourceProfile.WellInformation_ReservoirName
      profileData.ParentNode = sourceProfile.WellInformation_NodeName
      profileData.ParentProject = sourceProfile.WellInformation_ProjectName
      profileData.ParentProjectGroup = sourceProfile.WellInformation_ProjectGroupName
      'Planned start date
      Dim d As Date = sourceProfile.WellInformation_StartDate
      ' Only start dates strictly between 1 Jan 1900 and 1 Jan 2200 are kept. Anything outside
      ' that range is treated as no planned start.
      If (d > #1/1/1900#) And (d < #1/1/2200#) Then
        profileData.StartDate = d
      Else
        ' Assigning Nothing to a Date gives the default Date value.
        profileData.StartDate = Nothing
      End If
    End If

    Return profileData
  End Function

#End Region

#End Region

End Class
