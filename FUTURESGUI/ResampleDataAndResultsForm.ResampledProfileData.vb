' Builds the numeric table behind resampled plots and tables for one production profile.
' GetResampledProfileData first picks the date axis: either the profile's own dates or the form's
' shared resampling dates. It can also find a historical profile to cover dates before the profile
' begins. It then walks the dates once, filling a quantity-by-date matrix with interpolated well
' counts, cumulatives, interval-average rates, pressures, capacities and compositions. A row is
' written only when its group switch is on and its m_IsIncluded flag is set (a cumulative row is
' also written for its matching rate), and rates reuse cumulatives stored earlier in the same
' pass. Form state such as m_formValues, the conversion factors, the include switches and
' ModelForWellInfo must be set before the call.
Option Strict On
Option Explicit On

Imports FUTURES.Core
Imports FUTURES.GUI.ResampleDataAndResultsForm.ProfileData

Partial Public Class ResampleDataAndResultsForm
  Inherits FutureBaseModalForm

#Region "Obtain data for resampled dates and prepare plots and/or tables"

#Region "Data belonging to a single resampled profile"

  ''' <summary>
  ''' Returns a new ProfileData for sourceProfile; only a null argument is rejected here. The source
  ''' profile must have at least one date, because its first date becomes the boundary between
  ''' historical and current data before the loop starts. The output dates are expected to ascend,
  ''' so that all dates before that boundary form one run at the start; the index bookkeeping below
  ''' relies on that order.
  ''' </summary>
  Private Function GetResampledProfileData(sourceProfile As DatabaseProductionProfile) As ProfileData
    If sourceProfile Is Nothing Then
      Throw New ArgumentNullException(NameOf(sourceProfile))
    End If

    ' Loop counter over date indices during the main pass, reused after the loop as the write
    ' position in the category-name array.
    Dim index1 As Integer

    ' Labels for the result come straight from the source profile; dates, numbers and well
    ' metadata are added below.
    Dim profileData As New ProfileData() With {.EntityName = sourceProfile.EntityName, .RunName = sourceProfile.ParentRunName}

    ' The profile keeps its own date axis only when no resampling is requested and the output is
    ' not transposed. A transposed output therefore uses the form's resampling dates even with
    ' NoResampling.
    If (m_formValues.resamplingOption = ResamplingMode.NoResampling) AndAlso (Not m_formValues.isOutputTransposed) Then
      profileData.Dates = sourceProfile.DatesArray
    Else
      ' The same resamplingDates array serves every profile built from the same form values, so
      ' all such profiles share one axis.
      profileData.Dates = m_formValues.resamplingDates
    End If
    ' Upper bound of the date axis, used to size both arrays, as the last loop index, and as the
    ' index where every rate is forced to zero.
    Dim dateIndexUpperBound As Integer = profileData.Dates.GetUpperBound(0)
    ' Result matrix: the first index selects the quantity through the *Index constants used below,
    ' and the second selects the date index. Nothing clears the matrix, so only cells this method
    ' writes carry meaning.
    profileData.Numbers = New Pooled2DArray(Of Double)(84, dateIndexUpperBound)
    ' Day numbers for each output date, filled in the loop with the same values that are passed to
    ' the interpolators.
    profileData.OADates = New PooledArray(Of Double)(dateIndexUpperBound)

    'Get historical data (if requested), either from memory, or from database
    Dim historicalProfile As DatabaseProductionProfile = Nothing
    ' Historical data is looked up only when requested. When it stays Nothing, dates before the
    ' source profile's first date get zero values instead.
    If m_formValues.useHistoricals Then
      ' The in-memory cache is keyed by the ID of the run two levels above the source profile plus
      ' the entity name, so the lookup is skipped when that upper run does not exist.
      If sourceProfile.ParentRun.ParentRun IsNot Nothing Then
        historicalProfile = FUTUREApplication.Instance.GetHistoricalProfileFromMemory(sourceProfile.ParentRun.ParentRun.ID, sourceProfile.EntityName)
      End If
      ' On a cache miss, or with no upper run, the historical profile is built from the source
      ' run's HistoricalSpectre and the entity's well membership.
      If historicalProfile Is Nothing Then
        historicalProfile = New DatabaseProductionProfile(sourceProfile.ParentRun.HistoricalSpectre, sourceProfile.ParentRun.WellMembership(sourceProfile.EntityName))
      End If
      ' An empty historical profile is discarded, so every later test for historicalProfile being
      ' Nothing also covers the no-data case.
      If historicalProfile.NoDataFound Then
        historicalProfile = Nothing
      End If
    End If

    ' d1 is the current output date as a day number. d2 is the first date of the source profile:
    ' it is set once before the loop and never changes, and it serves as the boundary between
    ' historical and current data.
    Dim d1 As Double
    Dim d2 As Double
    ' index2 is the last date index that had no data source at all and whose cumulatives were set
    ' to zero. The start value -1 means none so far, so index1 - 1 > index2 holds for every
    ' interval until a no-data date appears.
    Dim index2 As Integer = -1
    ' index3 is the last date index that falls before the source profile's first date, whether or
    ' not a historical profile exists. The start value -999 lies far below any index, so index3 +
    ' 1 cannot match a real index until such a date has been seen.
    Dim index3 As Integer = -999

    'Ensure that the first set of data is fetched by the loop
    d2 = sourceProfile.Dates(0).ToOADate

    ' One pass per output date, with the groups always in the same order: well counts,
    ' cumulatives, rates, pressures, capacities, compositions. Rates for the previous date are
    ' written in the current pass because they need the cumulatives at both ends of the interval,
    ' so the cumulatives block must stay ahead of the rates block.
    For index1 = 0 To dateIndexUpperBound
      'Date
      d1 = profileData.Dates(index1).ToOADate
      profileData.OADates(index1) = d1
      'Source for data for this date
      Dim p As DatabaseProductionProfile
      ' Dates on or after the source's first day read from the source, and earlier dates read from
      ' the historical profile, which may be Nothing. Example: with the source starting on day
      ' 117, output day 100 reads the historical profile and sets index3 to its index, while
      ' output day 131 reads the source.
      If d1 >= d2 Then
        p = sourceProfile
      Else
        p = historicalProfile
        ' Because the output dates ascend, index3 ends up as the last index that lies before the
        ' source begins.
        index3 = index1
      End If

      'Well counts are taken from a SetOfCumulativesOrRatesAsXYFns
      If includeWellCounts Then
        ' With no data source, every included well-count row is zero for this date.
        If p Is Nothing Then
          If m_IsIncluded(ActiveWellsIndex) Then profileData.Numbers(ActiveWellsIndex, index1) = 0.0
          If m_IsIncluded(AbandonedWellsIndex) Then profileData.Numbers(AbandonedWellsIndex, index1) = 0.0
          If m_IsIncluded(FlowingWellsIndex) Then profileData.Numbers(FlowingWellsIndex, index1) = 0.0
          If m_IsIncluded(ProducingWellsIndex) Then profileData.Numbers(ProducingWellsIndex, index1) = 0.0
          If m_IsIncluded(InjectingWellsIndex) Then profileData.Numbers(InjectingWellsIndex, index1) = 0.0
          If m_IsIncluded(ShutInWellsIndex) Then profileData.Numbers(ShutInWellsIndex, index1) = 0.0
        Else
          ' The same set of functions of time supplies the well counts here and the flow
          ' cumulatives in the next block.
          Dim cumulativesFns As SetOfCumulativesOrRatesAsXYFns = p.CumulativesAsXYfnsOfTime
          ' Beyond the last day covered by the profile's data, well counts are reported as zero
          ' rather than interpolated, so the counts drop to zero once the data ends.
          If d1 <= cumulativesFns.OADate.xUpperBound Then
            ' Well counts use the overload with a 0.0 argument and, unlike flow quantities, are
            ' not multiplied by any conversion factor.
            If m_IsIncluded(ActiveWellsIndex) Then profileData.Numbers(ActiveWellsIndex, index1) = cumulativesFns.ActiveWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(AbandonedWellsIndex) Then profileData.Numbers(AbandonedWellsIndex, index1) = cumulativesFns.AbandonedWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(FlowingWellsIndex) Then profileData.Numbers(FlowingWellsIndex, index1) = cumulativesFns.FlowingWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(ProducingWellsIndex) Then profileData.Numbers(ProducingWellsIndex, index1) = cumulativesFns.ProducingWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(InjectingWellsIndex) Then profileData.Numbers(InjectingWellsIndex, index1) = cumulativesFns.InjectingWells.f_Linear(d1, True, True, 0.0)
            If m_IsIncluded(ShutInWellsIndex) Then profileData.Numbers(ShutInWellsIndex, index1) = cumulativesFns.ShutInWells.f_Linear(d1, True, True, 0.0)
          Else
            If m_IsIncluded(ActiveWellsIndex) Then profileData.Numbers(ActiveWellsIndex, index1) = 0.0
            If m_IsIncluded(AbandonedWellsIndex) Then profileData.Numbers(AbandonedWellsIndex, index1) = 0.0
            If m_IsIncluded(FlowingWellsIndex) Then profileData.Numbers(FlowingWellsIndex, index1) = 0.0
            If m_IsIncluded(ProducingWellsIndex) Then profileData.Numbers(ProducingWellsIndex, index1) = 0.0
            If m_IsIncluded(InjectingWellsIndex) Then profileData.Numbers(InjectingWellsIndex, index1) = 0.0
            If m_IsIncluded(ShutInWellsIndex) Then profileData.Numbers(ShutInWellsIndex, index1) = 0.0
          End If
          cumulativesFns = Nothing
        End If
      End If

      'Cumulatives or rates
      If includeCumulatives Or includeRates Then
        ' When no profile covers this date, the cumulatives are zero and index2 records the date.
        ' The rate step then knows that the stored cumulative here is not real data.
        If p Is Nothing Then
          ' A cumulative row is filled whenever either the cumulative or its matching rate is
          ' included, because rates computed from cumulatives difference this row. The
          ' production-days row is likewise filled for the uptime fraction.
          If m_IsIncluded(OilCumulativeIndex) Or m_IsIncluded(OilRateIndex) Then profileData.Numbers(OilCumulativeIndex, index1) = 0.0
          If m_IsIncluded(CondensateCumulativeIndex) Or m_IsIncluded(CondensateRateIndex) Then profileData.Numbers(CondensateCumulativeIndex, index1) = 0.0
          If m_IsIncluded(TotalGasCumulativeIndex) Or m_IsIncluded(TotalGasRateIndex) Then profileData.Numbers(TotalGasCumulativeIndex, index1) = 0.0
          If m_IsIncluded(ProducedGasCumulativeIndex) Or m_IsIncluded(ProducedGasRateIndex) Then profileData.Numbers(ProducedGasCumulativeIndex, index1) = 0.0
          If m_IsIncluded(SolutionGasCumulativeIndex) Or m_IsIncluded(SolutionGasRateIndex) Then profileData.Numbers(SolutionGasCumulativeIndex, index1) = 0.0
          If m_IsIncluded(WaterCumulativeIndex) Or m_IsIncluded(WaterRateIndex) Then profileData.Numbers(WaterCumulativeIndex, index1) = 0.0
          If m_IsIncluded(LiftGasCumulativeIndex) Or m_IsIncluded(LiftGasRateIndex) Then profileData.Numbers(LiftGasCumulativeIndex, index1) = 0.0
          If m_IsIncluded(GasInjectionCumulativeIndex) Or m_IsIncluded(GasInjectionRateIndex) Then profileData.Numbers(GasInjectionCumulativeIndex, index1) = 0.0
          If m_IsIncluded(WaterInjectionCumulativeIndex) Or m_IsIncluded(WaterInjectionRateIndex) Then profileData.Numbers(WaterInjectionCumulativeIndex, index1) = 0.0
          If m_IsIncluded(ProductionDaysCumulativeIndex) Or m_IsIncluded(UptimeFractionIndex) Then profileData.Numbers(ProductionDaysCumulativeIndex, index1) = 0.0
          If m_IsIncluded(UdfCumulativeIndex) Or m_IsIncluded(UdfRateIndex) Then profileData.Numbers(UdfCumulativeIndex, index1) = 0.0
          'Powers and GHG
          If m_IsIncluded(PowerSuppliedCumulativeIndex) Or m_IsIncluded(PowerSuppliedRateIndex) Then profileData.Numbers(PowerSuppliedCumulativeIndex, index1) = 0.0
          If m_IsIncluded(PowerUsedCumulativeIndex) Or m_IsIncluded(PowerUsedRateIndex) Then profileData.Numbers(PowerUsedCumulativeIndex, index1) = 0.0
          If m_IsIncluded(PowerGeneratedCumulativeIndex) Or m_IsIncluded(PowerGeneratedRateIndex) Then profileData.Numbers(PowerGeneratedCumulativeIndex, index1) = 0.0
          If m_IsIncluded(GHGCumulativeIndex) Or m_IsIncluded(GHGRateIndex) Then profileData.Numbers(GHGCumulativeIndex, index1) = 0.0
          'Calculated quantities
          If m_IsIncluded(VoidageCumulativeIndex) Or m_IsIncluded(VoidageRateIndex) Then profileData.Numbers(VoidageCumulativeIndex, index1) = 0.0
          If m_IsIncluded(ReplacementCumulativeIndex) Or m_IsIncluded(ReplacementRateIndex) Then profileData.Numbers(ReplacementCumulativeIndex, index1) = 0.0
          If m_IsIncluded(LiftGasUsedCumulativeIndex) Or m_IsIncluded(LiftGasUsedRateIndex) Then profileData.Numbers(LiftGasUsedCumulativeIndex, index1) = 0.0
          If m_IsIncluded(FlareCumulativeIndex) Or m_IsIncluded(FlareRateIndex) Then profileData.Numbers(FlareCumulativeIndex, index1) = 0.0
          If m_IsIncluded(FuelGasCumulativeIndex) Or m_IsIncluded(FuelGasRateIndex) Then profileData.Numbers(FuelGasCumulativeIndex, index1) = 0.0
          If m_IsIncluded(FuelOilCumulativeIndex) Or m_IsIncluded(FuelOilRateIndex) Then profileData.Numbers(FuelOilCumulativeIndex, index1) = 0.0
          If m_IsIncluded(LiquidCumulativeIndex) Or m_IsIncluded(LiquidRateIndex) Then profileData.Numbers(LiquidCumulativeIndex, index1) = 0.0
          ' Only reached when the cumulatives or rates group is on; with both off, index2 stays
          ' -1.
          index2 = index1
        Else
          ' Cumulatives are interpolated at the output date and scaled by the unit factor for
          ' their kind: liquid, gas, power, GHG or the user-defined fluid. Production days are
          ' stored unscaled because the uptime fraction divides them by calendar days.
          Dim cumulativesFns As SetOfCumulativesOrRatesAsXYFns = p.CumulativesAsXYfnsOfTime
          If m_IsIncluded(OilCumulativeIndex) Or m_IsIncluded(OilRateIndex) Then profileData.Numbers(OilCumulativeIndex, index1) = m_liquidConvFactor * cumulativesFns.Oil.f_Linear(d1, False, True)
          If m_IsIncluded(CondensateCumulativeIndex) Or m_IsIncluded(CondensateRateIndex) Then profileData.Numbers(CondensateCumulativeIndex, index1) = m_liquidConvFactor * cumulativesFns.Condensate.f_Linear(d1, False, True)
          If m_IsIncluded(TotalGasCumulativeIndex) Or m_IsIncluded(TotalGasRateIndex) Then profileData.Numbers(TotalGasCumulativeIndex, index1) = m_gasConvFactor * cumulativesFns.TotalGas.f_Linear(d1, False, True)
          If m_IsIncluded(ProducedGasCumulativeIndex) Or m_IsIncluded(ProducedGasRateIndex) Then profileData.Numbers(ProducedGasCumulativeIndex, index1) = m_gasConvFactor * cumulativesFns.ProducedGas.f_Linear(d1, False, True)
          If m_IsIncluded(SolutionGasCumulativeIndex) Or m_IsIncluded(SolutionGasRateIndex) Then profileData.Numbers(SolutionGasCumulativeIndex, index1) = m_gasConvFactor * cumulativesFns.SolutionGas.f_Linear(d1, False, True)
          If m_IsIncluded(WaterCumulativeIndex) Or m_IsIncluded(WaterRateIndex) Then profileData.Numbers(WaterCumulativeIndex, index1) = m_liquidConvFactor * cumulativesFns.Water.f_Linear(d1, False, True)
          If m_IsIncluded(LiftGasCumulativeIndex) Or m_IsIncluded(LiftGasRateIndex) Then profileData.Numbers(LiftGasCumulativeIndex, index1) = m_gasConvFactor * cumulativesFns.LiftGas.f_Linear(d1, False, True)
          If m_IsIncluded(GasInjectionCumulativeIndex) Or m_IsIncluded(GasInjectionRateIndex) Then profileData.Numbers(GasInjectionCumulativeIndex, index1) = m_gasConvFactor * cumulativesFns.InjectionGas.f_Linear(d1, False, True)
          If m_IsIncluded(WaterInjectionCumulativeIndex) Or m_IsIncluded(WaterInjectionRateIndex) Then profileData.Numbers(WaterInjectionCumulativeIndex, index1) = m_liquidConvFactor * cumulativesFns.InjectionWater.f_Linear(d1, False, True)
          If m_IsIncluded(ProductionDaysCumulativeIndex) Or m_IsIncluded(UptimeFractionIndex) Then profileData.Numbers(ProductionDaysCumulativeIndex, index1) = cumulativesFns.OperatingDays.f_Linear(d1, False, True)
          If m_IsIncluded(UdfCumulativeIndex) Or m_IsIncluded(UdfRateIndex) Then profileData.Numbers(UdfCumulativeIndex, index1) = m_UdfConvFactor * cumulativesFns.UserDefinedFluid.f_Linear(d1, False, True)
          'Powers and GHG
          If m_IsIncluded(PowerSuppliedCumulativeIndex) Or m_IsIncluded(PowerSuppliedRateIndex) Then profileData.Numbers(PowerSuppliedCumulativeIndex, index1) = m_powerConvFactor * cumulativesFns.PowerSupplied.f_Linear(d1, False, True)
          If m_IsIncluded(PowerUsedCumulativeIndex) Or m_IsIncluded(PowerUsedRateIndex) Then profileData.Numbers(PowerUsedCumulativeIndex, index1) = m_powerConvFactor * cumulativesFns.PowerUsed.f_Linear(d1, False, True)
          If m_IsIncluded(PowerGeneratedCumulativeIndex) Or m_IsIncluded(PowerGeneratedRateIndex) Then profileData.Numbers(PowerGeneratedCumulativeIndex, index1) = m_powerConvFactor * cumulativesFns.PowerGenerated.f_Linear(d1, False, True)
          If m_IsIncluded(GHGCumulativeIndex) Or m_IsIncluded(GHGRateIndex) Then profileData.Numbers(GHGCumulativeIndex, index1) = m_GHGConvFactor * cumulativesFns.GHG.f_Linear(d1, False, True)
          'Calculated quantities
          If m_IsIncluded(VoidageCumulativeIndex) Or m_IsIncluded(VoidageRateIndex) Then profileData.Numbers(VoidageCumulativeIndex, index1) = m_liquidConvFactor * cumulativesFns.Voidage.f_Linear(d1, False, True)
          If m_IsIncluded(ReplacementCumulativeIndex) Or m_IsIncluded(ReplacementRateIndex) Then profileData.Numbers(ReplacementCumulativeIndex, index1) = m_liquidConvFactor * cumulativesFns.Replacement.f_Linear(d1, False, True)
          If m_IsIncluded(LiftGasUsedCumulativeIndex) Or m_IsIncluded(LiftGasUsedRateIndex) Then profileData.Numbers(LiftGasUsedCumulativeIndex, index1) = m_gasConvFactor * cumulativesFns.LiftGasUsed.f_Linear(d1, False, True)
          If m_IsIncluded(FlareCumulativeIndex) Or m_IsIncluded(FlareRateIndex) Then profileData.Numbers(FlareCumulativeIndex, index1) = m_gasConvFactor * cumulativesFns.Flare.f_Linear(d1, False, True)
          If m_IsIncluded(FuelGasCumulativeIndex) Or m_IsIncluded(FuelGasRateIndex) Then profileData.Numbers(FuelGasCumulativeIndex, index1) = m_gasConvFactor * cumulativesFns.FuelGas.f_Linear(d1, False, True)
          If m_IsIncluded(FuelOilCumulativeIndex) Or m_IsIncluded(FuelOilRateIndex) Then profileData.Numbers(FuelOilCumulativeIndex, index1) = m_liquidConvFactor * cumulativesFns.FuelOil.f_Linear(d1, False, True)
          If m_IsIncluded(LiquidCumulativeIndex) Or m_IsIncluded(LiquidRateIndex) Then profileData.Numbers(LiquidCumulativeIndex, index1) = m_liquidConvFactor * cumulativesFns.Liquid.f_Linear(d1, False, True)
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
          ' The first date has no previous interval. Rates at index 0 are therefore written only
          ' while index 1 is processed or, on a single-date axis, by the last-date rule further
          ' down.
          If index1 > 0 Then
            ' Interval length in calendar days. The rate for the interval is stored at its start
            ' date, index1 - 1. Example: cumulatives of 1000 at day 100 and 1310 at day 131 give d
            ' = 31 and a rate of 10 per day stored at index1 - 1.
            Dim d As Double = (profileData.Dates(index1) - profileData.Dates(index1 - 1)).TotalDays
            ' Three cases follow, chosen by where the last no-data date index2 lies relative to
            ' the previous date: both ends have data; the previous date had none but this one has;
            ' or this date itself has none.
            If index1 - 1 > index2 Then
              'Simple interval-average calculation between this and the previous data point
              If m_IsIncluded(OilRateIndex) Then profileData.Numbers(OilRateIndex, index1 - 1) = (profileData.Numbers(OilCumulativeIndex, index1) - profileData.Numbers(OilCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(CondensateRateIndex) Then profileData.Numbers(CondensateRateIndex, index1 - 1) = (profileData.Numbers(CondensateCumulativeIndex, index1) - profileData.Numbers(CondensateCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(TotalGasRateIndex) Then profileData.Numbers(TotalGasRateIndex, index1 - 1) = (profileData.Numbers(TotalGasCumulativeIndex, index1) - profileData.Numbers(TotalGasCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(ProducedGasRateIndex) Then profileData.Numbers(ProducedGasRateIndex, index1 - 1) = (profileData.Numbers(ProducedGasCumulativeIndex, index1) - profileData.Numbers(ProducedGasCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(SolutionGasRateIndex) Then profileData.Numbers(SolutionGasRateIndex, index1 - 1) = (profileData.Numbers(SolutionGasCumulativeIndex, index1) - profileData.Numbers(SolutionGasCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(WaterRateIndex) Then profileData.Numbers(WaterRateIndex, index1 - 1) = (profileData.Numbers(WaterCumulativeIndex, index1) - profileData.Numbers(WaterCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(LiftGasRateIndex) Then profileData.Numbers(LiftGasRateIndex, index1 - 1) = (profileData.Numbers(LiftGasCumulativeIndex, index1) - profileData.Numbers(LiftGasCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(GasInjectionRateIndex) Then profileData.Numbers(GasInjectionRateIndex, index1 - 1) = (profileData.Numbers(GasInjectionCumulativeIndex, index1) - profileData.Numbers(GasInjectionCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(WaterInjectionRateIndex) Then profileData.Numbers(WaterInjectionRateIndex, index1 - 1) = (profileData.Numbers(WaterInjectionCumulativeIndex, index1) - profileData.Numbers(WaterInjectionCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(UdfRateIndex) Then profileData.Numbers(UdfRateIndex, index1 - 1) = (profileData.Numbers(UdfCumulativeIndex, index1) - profileData.Numbers(UdfCumulativeIndex, index1 - 1)) / d
              '        -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(PowerSuppliedRateIndex) Then profileData.Numbers(PowerSuppliedRateIndex, index1 - 1) = (profileData.Numbers(PowerSuppliedCumulativeIndex, index1) - profileData.Numbers(PowerSuppliedCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(PowerUsedRateIndex) Then profileData.Numbers(PowerUsedRateIndex, index1 - 1) = (profileData.Numbers(PowerUsedCumulativeIndex, index1) - profileData.Numbers(PowerUsedCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(PowerGeneratedRateIndex) Then profileData.Numbers(PowerGeneratedRateIndex, index1 - 1) = (profileData.Numbers(PowerGeneratedCumulativeIndex, index1) - profileData.Numbers(PowerGeneratedCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(GHGRateIndex) Then profileData.Numbers(GHGRateIndex, index1 - 1) = (profileData.Numbers(GHGCumulativeIndex, index1) - profileData.Numbers(GHGCumulativeIndex, index1 - 1)) / d
              '        -> Calculated quantities
              If m_IsIncluded(VoidageRateIndex) Then profileData.Numbers(VoidageRateIndex, index1 - 1) = (profileData.Numbers(VoidageCumulativeIndex, index1) - profileData.Numbers(VoidageCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(ReplacementRateIndex) Then profileData.Numbers(ReplacementRateIndex, index1 - 1) = (profileData.Numbers(ReplacementCumulativeIndex, index1) - profileData.Numbers(ReplacementCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(LiftGasUsedRateIndex) Then profileData.Numbers(LiftGasUsedRateIndex, index1 - 1) = (profileData.Numbers(LiftGasUsedCumulativeIndex, index1) - profileData.Numbers(LiftGasUsedCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(LiquidRateIndex) Then profileData.Numbers(LiquidRateIndex, index1 - 1) = (profileData.Numbers(LiquidCumulativeIndex, index1) - profileData.Numbers(LiquidCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(FlareRateIndex) Then profileData.Numbers(FlareRateIndex, index1 - 1) = (profileData.Numbers(FlareCumulativeIndex, index1) - profileData.Numbers(FlareCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(FuelGasRateIndex) Then profileData.Numbers(FuelGasRateIndex, index1 - 1) = (profileData.Numbers(FuelGasCumulativeIndex, index1) - profileData.Numbers(FuelGasCumulativeIndex, index1 - 1)) / d
              If m_IsIncluded(FuelOilRateIndex) Then profileData.Numbers(FuelOilRateIndex, index1 - 1) = (profileData.Numbers(FuelOilCumulativeIndex, index1) - profileData.Numbers(FuelOilCumulativeIndex, index1 - 1)) / d

              ' Uptime fraction is the change in cumulative production days divided by the
              ' calendar days of the interval. Example: 27.9 production days gained over 31 days
              ' gives 0.9.
              If m_IsIncluded(UptimeFractionIndex) Then
                'Uptime fraction: special case of the interval in which the source changes from historical to current data
                Dim dDownPrevious, dUpCurrent, uptimeFraction As Double
                ' Applies when the previous date was the last one before the source begins and the
                ' current date is the first from the source. The two profiles keep separate
                ' production-day totals, so the interval is split at the source's first day d2 and
                ' each part is measured within its own profile.
                If (index1 = index3 + 1) And (historicalProfile IsNot Nothing) Then
                  ' Part before the boundary: historical production days at d2 minus the
                  ' historical value stored for the previous date.
                  dDownPrevious = historicalProfile.CumulativesAsXYfnsOfTime.OperatingDays.f_Linear(d2, False, True) - profileData.Numbers(ProductionDaysCumulativeIndex, index1 - 1)
                  ' Part after the boundary: the source value stored for this date minus the
                  ' source value at its own first day.
                  dUpCurrent = profileData.Numbers(ProductionDaysCumulativeIndex, index1) - sourceProfile.CumulativesAsXYfnsOfTime.OperatingDays.f_Linear(d2, False, True)
                  ' Example: historical days rise from 80 at day 100 to 95 at day 117, a gain of
                  ' 15. Source days rise from 28 at day 117 to 40 at day 131, a gain of 12. Over
                  ' the 31-day interval the fraction is 27 / 31, about 0.87.
                  uptimeFraction = (dDownPrevious + dUpCurrent) / d
                Else
                  ' Both ends come from one profile, or the current date has no historical
                  ' counterpart, so the plain difference of stored values is used.
                  uptimeFraction = (profileData.Numbers(ProductionDaysCumulativeIndex, index1) - profileData.Numbers(ProductionDaysCumulativeIndex, index1 - 1)) / d
                End If
                profileData.Numbers(UptimeFractionIndex, index1 - 1) = uptimeFraction
              End If

            ElseIf index1 - 1 = index2 Then

              ' Get values at the first date of the source profile, since the cumulatives stored for the previous date are zero
              Dim cumulativesFns As SetOfCumulativesOrRatesAsXYFns = sourceProfile.CumulativesAsXYfnsOfTime
              ' Here the previous date had no data and its stored cumulative is zero, so
              ' differencing against it would count everything accumulated before the source's
              ' first day. The source's value at d2, scaled by the same factor as the stored
              ' cumulative, is used as the baseline instead. Example: previous day 100 has no
              ' data, the current day is 131 and the source starts on day 117, so the rate is (C
              ' at 131 minus C at 117) / 31.
              If m_IsIncluded(OilRateIndex) Then profileData.Numbers(OilRateIndex, index1 - 1) = (profileData.Numbers(OilCumulativeIndex, index1) - m_liquidConvFactor * cumulativesFns.Oil.f_Linear(d2, False, False)) / d
              If m_IsIncluded(CondensateRateIndex) Then profileData.Numbers(CondensateRateIndex, index1 - 1) = (profileData.Numbers(CondensateCumulativeIndex, index1) - m_liquidConvFactor * cumulativesFns.Condensate.f_Linear(d2, False, False)) / d
              If m_IsIncluded(TotalGasRateIndex) Then profileData.Numbers(TotalGasRateIndex, index1 - 1) = (profileData.Numbers(TotalGasCumulativeIndex, index1) - m_gasConvFactor * cumulativesFns.TotalGas.f_Linear(d2, False, False)) / d
              If m_IsIncluded(ProducedGasRateIndex) Then profileData.Numbers(ProducedGasRateIndex, index1 - 1) = (profileData.Numbers(ProducedGasCumulativeIndex, index1) - m_gasConvFactor * cumulativesFns.ProducedGas.f_Linear(d2, False, False)) / d
              If m_IsIncluded(SolutionGasRateIndex) Then profileData.Numbers(SolutionGasRateIndex, index1 - 1) = (profileData.Numbers(SolutionGasCumulativeIndex, index1) - m_gasConvFactor * cumulativesFns.SolutionGas.f_Linear(d2, False, False)) / d
              If m_IsIncluded(WaterRateIndex) Then profileData.Numbers(WaterRateIndex, index1 - 1) = (profileData.Numbers(WaterCumulativeIndex, index1) - m_liquidConvFactor * cumulativesFns.Water.f_Linear(d2, False, False)) / d
              If m_IsIncluded(LiftGasRateIndex) Then profileData.Numbers(LiftGasRateIndex, index1 - 1) = (profileData.Numbers(LiftGasCumulativeIndex, index1) - m_gasConvFactor * cumulativesFns.LiftGas.f_Linear(d2, False, False)) / d
              If m_IsIncluded(GasInjectionRateIndex) Then profileData.Numbers(GasInjectionRateIndex, index1 - 1) = (profileData.Numbers(GasInjectionCumulativeIndex, index1) - m_gasConvFactor * cumulativesFns.InjectionGas.f_Linear(d2, False, False)) / d
              If m_IsIncluded(WaterInjectionRateIndex) Then profileData.Numbers(WaterInjectionRateIndex, index1 - 1) = (profileData.Numbers(WaterInjectionCumulativeIndex, index1) - m_liquidConvFactor * cumulativesFns.InjectionWater.f_Linear(d2, False, False)) / d
              If m_IsIncluded(UdfRateIndex) Then profileData.Numbers(UdfRateIndex, index1 - 1) = (profileData.Numbers(UdfCumulativeIndex, index1) - m_UdfConvFactor * cumulativesFns.UserDefinedFluid.f_Linear(d2, False, False)) / d
              '        -> Uptime fraction
              If m_IsIncluded(UptimeFractionIndex) Then profileData.Numbers(UptimeFractionIndex, index1 - 1) = (profileData.Numbers(ProductionDaysCumulativeIndex, index1) - cumulativesFns.OperatingDays.f_Linear(d2, False, False)) / d
              '        -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(PowerSuppliedRateIndex) Then profileData.Numbers(PowerSuppliedRateIndex, index1 - 1) = (profileData.Numbers(PowerSuppliedCumulativeIndex, index1) - m_powerConvFactor * cumulativesFns.PowerSupplied.f_Linear(d2, False, False)) / d
              If m_IsIncluded(PowerUsedRateIndex) Then profileData.Numbers(PowerUsedRateIndex, index1 - 1) = (profileData.Numbers(PowerUsedCumulativeIndex, index1) - m_powerConvFactor * cumulativesFns.PowerUsed.f_Linear(d2, False, False)) / d
              If m_IsIncluded(PowerGeneratedRateIndex) Then profileData.Numbers(PowerGeneratedRateIndex, index1 - 1) = (profileData.Numbers(PowerGeneratedCumulativeIndex, index1) - m_powerConvFactor * cumulativesFns.PowerGenerated.f_Linear(d2, False, False)) / d
              If m_IsIncluded(GHGRateIndex) Then profileData.Numbers(GHGRateIndex, index1 - 1) = (profileData.Numbers(GHGCumulativeIndex, index1) - m_GHGConvFactor * cumulativesFns.GHG.f_Linear(d2, False, False)) / d
              '        -> Calculated quantities
              If m_IsIncluded(VoidageRateIndex) Then profileData.Numbers(VoidageRateIndex, index1 - 1) = (profileData.Numbers(VoidageCumulativeIndex, index1) - m_liquidConvFactor * cumulativesFns.Voidage.f_Linear(d2, False, False)) / d
              If m_IsIncluded(ReplacementRateIndex) Then profileData.Numbers(ReplacementRateIndex, index1 - 1) = (profileData.Numbers(ReplacementCumulativeIndex, index1) - m_liquidConvFactor * cumulativesFns.Replacement.f_Linear(d2, False, False)) / d
              If m_IsIncluded(LiftGasUsedRateIndex) Then profileData.Numbers(LiftGasUsedRateIndex, index1 - 1) = (profileData.Numbers(LiftGasUsedCumulativeIndex, index1) - m_gasConvFactor * cumulativesFns.LiftGasUsed.f_Linear(d2, False, False)) / d
              If m_IsIncluded(LiquidRateIndex) Then profileData.Numbers(LiquidRateIndex, index1 - 1) = (profileData.Numbers(LiquidCumulativeIndex, index1) - m_liquidConvFactor * cumulativesFns.Liquid.f_Linear(d2, False, False)) / d
              If m_IsIncluded(FlareRateIndex) Then profileData.Numbers(FlareRateIndex, index1 - 1) = (profileData.Numbers(FlareCumulativeIndex, index1) - m_gasConvFactor * cumulativesFns.Flare.f_Linear(d2, False, False)) / d
              If m_IsIncluded(FuelGasRateIndex) Then profileData.Numbers(FuelGasRateIndex, index1 - 1) = (profileData.Numbers(FuelGasCumulativeIndex, index1) - m_gasConvFactor * cumulativesFns.FuelGas.f_Linear(d2, False, False)) / d
              If m_IsIncluded(FuelOilRateIndex) Then profileData.Numbers(FuelOilRateIndex, index1 - 1) = (profileData.Numbers(FuelOilCumulativeIndex, index1) - m_liquidConvFactor * cumulativesFns.FuelOil.f_Linear(d2, False, False)) / d
              cumulativesFns = Nothing

            Else
              'Previous interval was before any actual data - set rates to zero
              If m_IsIncluded(OilRateIndex) Then profileData.Numbers(OilRateIndex, index1 - 1) = 0.0
              ' Reached only when the current date itself has no data, because index2 was just set
              ' to index1. No real cumulative exists at the end of the interval, so every included
              ' rate for the interval is zero.
              If m_IsIncluded(CondensateRateIndex) Then profileData.Numbers(CondensateRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(TotalGasRateIndex) Then profileData.Numbers(TotalGasRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(ProducedGasRateIndex) Then profileData.Numbers(ProducedGasRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(SolutionGasRateIndex) Then profileData.Numbers(SolutionGasRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(WaterRateIndex) Then profileData.Numbers(WaterRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(LiftGasRateIndex) Then profileData.Numbers(LiftGasRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(GasInjectionRateIndex) Then profileData.Numbers(GasInjectionRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(WaterInjectionRateIndex) Then profileData.Numbers(WaterInjectionRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(UdfRateIndex) Then profileData.Numbers(UdfRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(UptimeFractionIndex) Then profileData.Numbers(UptimeFractionIndex, index1 - 1) = 0.0
              '      -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(PowerSuppliedRateIndex) Then profileData.Numbers(PowerSuppliedRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(PowerUsedRateIndex) Then profileData.Numbers(PowerUsedRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(PowerGeneratedRateIndex) Then profileData.Numbers(PowerGeneratedRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(GHGRateIndex) Then profileData.Numbers(GHGRateIndex, index1 - 1) = 0.0
              '      -> Calculated quantities
              If m_IsIncluded(VoidageRateIndex) Then profileData.Numbers(VoidageRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(ReplacementRateIndex) Then profileData.Numbers(ReplacementRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(LiftGasUsedRateIndex) Then profileData.Numbers(LiftGasUsedRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(LiquidRateIndex) Then profileData.Numbers(LiquidRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(FlareRateIndex) Then profileData.Numbers(FlareRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(FuelGasRateIndex) Then profileData.Numbers(FuelGasRateIndex, index1 - 1) = 0.0
              If m_IsIncluded(FuelOilRateIndex) Then profileData.Numbers(FuelOilRateIndex, index1 - 1) = 0.0
            End If
          End If

        Else
          'Interpolate rates directly
          If index1 > 0 Then
            ' The current date is rebuilt from its day number, and the previous date is read
            ' straight from Dates; together they bound the averaging window.
            Dim date2 As Date = Date.FromOADate(d1)
            Dim date1 As Date = profileData.Dates(index1 - 1)
            ' The plain average applies when the previous date already reads from the source, or
            ' when no historical profile exists. In the second case p is the source itself,
            ' because this branch is only entered with p set.
            If (index1 - 1 > index3) Or (historicalProfile Is Nothing) Then
              '      Average all rates for the given interval
              Dim p1 As DatabaseProductionProfile = p
              ' Rates here are calendar-day averages over the window, taken from the profile's own
              ' rate data and scaled by the unit factor; the cumulative rows are not used.
              If m_IsIncluded(OilRateIndex) Then profileData.Numbers(OilRateIndex, index1 - 1) = m_liquidConvFactor * p1.Oil.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(CondensateRateIndex) Then profileData.Numbers(CondensateRateIndex, index1 - 1) = m_liquidConvFactor * p1.Condensate.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(TotalGasRateIndex) Then profileData.Numbers(TotalGasRateIndex, index1 - 1) = m_gasConvFactor * p1.TotalGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(ProducedGasRateIndex) Then profileData.Numbers(ProducedGasRateIndex, index1 - 1) = m_gasConvFactor * p1.ProdGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(SolutionGasRateIndex) Then profileData.Numbers(SolutionGasRateIndex, index1 - 1) = m_gasConvFactor * p1.SolutionGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(WaterRateIndex) Then profileData.Numbers(WaterRateIndex, index1 - 1) = m_liquidConvFactor * p1.Water.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(LiftGasRateIndex) Then profileData.Numbers(LiftGasRateIndex, index1 - 1) = m_gasConvFactor * p1.LiftGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(GasInjectionRateIndex) Then profileData.Numbers(GasInjectionRateIndex, index1 - 1) = m_gasConvFactor * p1.InjectionGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(WaterInjectionRateIndex) Then profileData.Numbers(WaterInjectionRateIndex, index1 - 1) = m_liquidConvFactor * p1.InjectionWater.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(UdfRateIndex) Then profileData.Numbers(UdfRateIndex, index1 - 1) = m_UdfConvFactor * p1.UserDefinedFluid.AverageCalDayRateInDateRange(date1, date2, False)
              ' The uptime fraction comes from the profile's own averaging method and is not
              ' scaled.
              If m_IsIncluded(UptimeFractionIndex) Then profileData.Numbers(UptimeFractionIndex, index1 - 1) = p1.AverageUptimeFractionInDateRange(date1, date2)
              '      -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(PowerSuppliedRateIndex) Then profileData.Numbers(PowerSuppliedRateIndex, index1 - 1) = m_powerConvFactor * p1.PowerSupplied.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(PowerUsedRateIndex) Then profileData.Numbers(PowerUsedRateIndex, index1 - 1) = m_powerConvFactor * p1.PowerUsed.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(PowerGeneratedRateIndex) Then profileData.Numbers(PowerGeneratedRateIndex, index1 - 1) = m_powerConvFactor * p1.PowerGenerated.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(GHGRateIndex) Then profileData.Numbers(GHGRateIndex, index1 - 1) = m_GHGConvFactor * p1.GHG.AverageCalDayRateInDateRange(date1, date2, False)
              '      -> Calculated quantities
              If m_IsIncluded(VoidageRateIndex) Then profileData.Numbers(VoidageRateIndex, index1 - 1) = m_liquidConvFactor * p1.Voidage.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(ReplacementRateIndex) Then profileData.Numbers(ReplacementRateIndex, index1 - 1) = m_liquidConvFactor * p1.Replacement.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(LiftGasUsedRateIndex) Then profileData.Numbers(LiftGasUsedRateIndex, index1 - 1) = m_gasConvFactor * p1.LiftGasUsed.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(LiquidRateIndex) Then profileData.Numbers(LiquidRateIndex, index1 - 1) = m_liquidConvFactor * p1.Liquid.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(FlareRateIndex) Then profileData.Numbers(FlareRateIndex, index1 - 1) = m_gasConvFactor * p1.Flare.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(FuelGasRateIndex) Then profileData.Numbers(FuelGasRateIndex, index1 - 1) = m_gasConvFactor * p1.FuelGas.AverageCalDayRateInDateRange(date1, date2, False)
              If m_IsIncluded(FuelOilRateIndex) Then profileData.Numbers(FuelOilRateIndex, index1 - 1) = m_liquidConvFactor * p1.FuelOil.AverageCalDayRateInDateRange(date1, date2, False)
              p1 = Nothing
            Else
              '      Combine the historical increment up to the end date with the average rates of actual data from the start of actual data to the end date,
              '      and divide by the length of the interval.
              Dim dateStart As Date = Date.FromOADate(d2)
              ' tD is the part of the interval after the source begins. Example: previous day 100,
              ' current day 131 and source start on day 117 give tD = 14 and dD = 31.
              Dim tD As Double = (date2 - dateStart).TotalDays()
              ' When the current date is still before the source start, tD is negative. Clamping
              ' it to zero drops the source term and leaves only the historical increment.
              ' Example: previous day 70, current day 100 and source start on day 117 give -17,
              ' clamped to 0.
              If tD < 0 Then tD = 0
              ' Full interval length, used as the divisor for the combined volume.
              Dim dD As Double = (date2 - date1).TotalDays
              ' Each included rate in this branch adds two separately computed volumes, so an
              ' interval that straddles the source's first day counts each profile only where it
              ' applies.
              If m_IsIncluded(OilRateIndex) Then
                ' Historical volume: the historical cumulative at the current date minus the value
                ' stored for the previous date. That stored value came from the historical profile
                ' and is already scaled.
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Oil.f_Linear(d1, False, False) - profileData.Numbers(OilCumulativeIndex, index1 - 1)
                ' Source volume: the average calendar-day rate from the source's first day to the
                ' current date, times the days covered, scaled like the historical part.
                Dim d As Double = m_liquidConvFactor * tD * p.Oil.AverageCalDayRateInDateRange(dateStart, date2, False)
                ' Example: a historical increment of 150 plus a source average of 10 per day over
                ' tD = 14 (140) gives (150 + 140) / 31, about 9.35 per day.
                profileData.Numbers(OilRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(CondensateRateIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Condensate.f_Linear(d1, False, False) - profileData.Numbers(CondensateCumulativeIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Condensate.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(CondensateRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(TotalGasRateIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.TotalGas.f_Linear(d1, False, False) - profileData.Numbers(TotalGasCumulativeIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.TotalGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(TotalGasRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(ProducedGasRateIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.ProducedGas.f_Linear(d1, False, False) - profileData.Numbers(ProducedGasCumulativeIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.ProdGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(ProducedGasRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(SolutionGasRateIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.SolutionGas.f_Linear(d1, False, False) - profileData.Numbers(SolutionGasCumulativeIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.SolutionGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(SolutionGasRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(WaterRateIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Water.f_Linear(d1, False, False) - profileData.Numbers(WaterCumulativeIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Water.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(WaterRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(LiftGasRateIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.LiftGas.f_Linear(d1, False, False) - profileData.Numbers(LiftGasCumulativeIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.LiftGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(LiftGasRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(GasInjectionRateIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.InjectionGas.f_Linear(d1, False, False) - profileData.Numbers(GasInjectionCumulativeIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.InjectionGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(GasInjectionRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(WaterInjectionRateIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.InjectionWater.f_Linear(d1, False, False) - profileData.Numbers(WaterInjectionCumulativeIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.InjectionWater.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(WaterInjectionRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(UdfRateIndex) Then
                Dim old As Double = 0.0
                Dim d As Double = m_UdfConvFactor * tD * p.UserDefinedFluid.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(UdfRateIndex, index1 - 1) = (old + d) / dD
              End If
              ' Uptime uses the same split with unscaled production days: the historical days
              ' gained up to the current date, plus tD times the source's average uptime fraction,
              ' divided by dD.
              If m_IsIncluded(UptimeFractionIndex) Then
                Dim old As Double = historicalProfile.CumulativesAsXYfnsOfTime.OperatingDays.f_Linear(d1, False, False) - profileData.Numbers(ProductionDaysCumulativeIndex, index1 - 1)
                Dim d As Double = tD * p.AverageUptimeFractionInDateRange(dateStart, date2)
                profileData.Numbers(UptimeFractionIndex, index1 - 1) = (old + d) / dD
              End If
              '      -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
              If m_IsIncluded(PowerSuppliedRateIndex) Then
                Dim old As Double = m_powerConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.PowerSupplied.f_Linear(d1, False, False) - profileData.Numbers(PowerSuppliedCumulativeIndex, index1 - 1)
                Dim d As Double = m_powerConvFactor * tD * p.PowerSupplied.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(PowerSuppliedRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(PowerUsedRateIndex) Then
                Dim old As Double = m_powerConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.PowerUsed.f_Linear(d1, False, False) - profileData.Numbers(PowerUsedCumulativeIndex, index1 - 1)
                Dim d As Double = m_powerConvFactor * tD * p.PowerUsed.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(PowerUsedRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(PowerGeneratedRateIndex) Then
                Dim old As Double = m_powerConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.PowerGenerated.f_Linear(d1, False, False) - profileData.Numbers(PowerGeneratedCumulativeIndex, index1 - 1)
                Dim d As Double = m_powerConvFactor * tD * p.PowerGenerated.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(PowerGeneratedRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(GHGRateIndex) Then
                Dim old As Double = m_GHGConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.GHG.f_Linear(d1, False, False) - profileData.Numbers(GHGCumulativeIndex, index1 - 1)
                Dim d As Double = m_GHGConvFactor * tD * p.GHG.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(GHGRateIndex, index1 - 1) = (old + d) / dD
              End If
              '      -> Calculated quantities
              If m_IsIncluded(VoidageRateIndex) Then
                ' Calculated quantities repeat the historical-plus-source split with their
                ' matching unit factors.
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Voidage.f_Linear(d1, False, False) - profileData.Numbers(VoidageCumulativeIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Voidage.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(VoidageRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(ReplacementRateIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Replacement.f_Linear(d1, False, False) - profileData.Numbers(ReplacementCumulativeIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Replacement.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(ReplacementRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(LiftGasUsedRateIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.LiftGasUsed.f_Linear(d1, False, False) - profileData.Numbers(LiftGasUsedCumulativeIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.LiftGasUsed.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(LiftGasUsedRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(LiquidRateIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Liquid.f_Linear(d1, False, False) - profileData.Numbers(LiquidCumulativeIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.Liquid.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(LiquidRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(FlareRateIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.Flare.f_Linear(d1, False, False) - profileData.Numbers(FlareCumulativeIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.Flare.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(FlareRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(FuelGasRateIndex) Then
                Dim old As Double = m_gasConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.FuelGas.f_Linear(d1, False, False) - profileData.Numbers(FuelGasCumulativeIndex, index1 - 1)
                Dim d As Double = m_gasConvFactor * tD * p.FuelGas.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(FuelGasRateIndex, index1 - 1) = (old + d) / dD
              End If
              If m_IsIncluded(FuelOilRateIndex) Then
                Dim old As Double = m_liquidConvFactor * historicalProfile.CumulativesAsXYfnsOfTime.FuelOil.f_Linear(d1, False, False) - profileData.Numbers(FuelOilCumulativeIndex, index1 - 1)
                Dim d As Double = m_liquidConvFactor * tD * p.FuelOil.AverageCalDayRateInDateRange(dateStart, date2, False)
                profileData.Numbers(FuelOilRateIndex, index1 - 1) = (old + d) / dD
              End If
            End If
          End If
        End If

        ' Special case: assume all rates are 0 at the last date
        If index1 = dateIndexUpperBound Then
          ' Each rate describes the interval that starts at its date, and the last date starts
          ' none, so its rates are zero. This also covers a single-date axis, where no
          ' previous-date step ever runs.
          If m_IsIncluded(OilRateIndex) Then profileData.Numbers(OilRateIndex, index1) = 0.0
          If m_IsIncluded(CondensateRateIndex) Then profileData.Numbers(CondensateRateIndex, index1) = 0.0
          If m_IsIncluded(TotalGasRateIndex) Then profileData.Numbers(TotalGasRateIndex, index1) = 0.0
          If m_IsIncluded(ProducedGasRateIndex) Then profileData.Numbers(ProducedGasRateIndex, index1) = 0.0
          If m_IsIncluded(SolutionGasRateIndex) Then profileData.Numbers(SolutionGasRateIndex, index1) = 0.0
          If m_IsIncluded(WaterRateIndex) Then profileData.Numbers(WaterRateIndex, index1) = 0.0
          If m_IsIncluded(LiftGasRateIndex) Then profileData.Numbers(LiftGasRateIndex, index1) = 0.0
          If m_IsIncluded(GasInjectionRateIndex) Then profileData.Numbers(GasInjectionRateIndex, index1) = 0.0
          If m_IsIncluded(WaterInjectionRateIndex) Then profileData.Numbers(WaterInjectionRateIndex, index1) = 0.0
          If m_IsIncluded(UdfRateIndex) Then profileData.Numbers(UdfRateIndex, index1) = 0.0
          If m_IsIncluded(UptimeFractionIndex) Then profileData.Numbers(UptimeFractionIndex, index1) = 0.0
          ' -> Power and GHG: The UI currently allows rates values to be selected for powers and GHG
          If m_IsIncluded(PowerSuppliedRateIndex) Then profileData.Numbers(PowerSuppliedRateIndex, index1) = 0.0
          If m_IsIncluded(PowerUsedRateIndex) Then profileData.Numbers(PowerUsedRateIndex, index1) = 0.0
          If m_IsIncluded(PowerGeneratedRateIndex) Then profileData.Numbers(PowerGeneratedRateIndex, index1) = 0.0
          If m_IsIncluded(GHGRateIndex) Then profileData.Numbers(GHGRateIndex, index1) = 0.0
          '  -> Calculated quantities
          If m_IsIncluded(VoidageRateIndex) Then profileData.Numbers(VoidageRateIndex, index1) = 0.0
          If m_IsIncluded(ReplacementRateIndex) Then profileData.Numbers(ReplacementRateIndex, index1) = 0.0
          If m_IsIncluded(LiftGasUsedRateIndex) Then profileData.Numbers(LiftGasUsedRateIndex, index1) = 0.0
          If m_IsIncluded(LiquidRateIndex) Then profileData.Numbers(LiquidRateIndex, index1) = 0.0
          If m_IsIncluded(FlareRateIndex) Then profileData.Numbers(FlareRateIndex, index1) = 0.0
          If m_IsIncluded(FuelGasRateIndex) Then profileData.Numbers(FuelGasRateIndex, index1) = 0.0
          If m_IsIncluded(FuelOilRateIndex) Then profileData.Numbers(FuelOilRateIndex, index1) = 0.0
        End If
      End If

      'Pressures
      If includePressures Then
        ' Pressures are point values, interpolated at the output date and converted with the
        ' pressure factor; no interval logic applies.
        If p IsNot Nothing Then
          Dim cumulativesFns As SetOfCumulativesOrRatesAsXYFns = p.CumulativesAsXYfnsOfTime
          ' The manifold row reads the profile's ReservoirOrInPressure series, and the pipe-end
          ' row reads its OutPressure series.
          If m_IsIncluded(ManifoldPressureIndex) Then profileData.Numbers(ManifoldPressureIndex, index1) = m_pressConvFactor * cumulativesFns.ReservoirOrInPressure.f_Linear(d1, False, True)
          If m_IsIncluded(PipeEndPressureIndex) Then profileData.Numbers(PipeEndPressureIndex, index1) = m_pressConvFactor * cumulativesFns.OutPressure.f_Linear(d1, False, True)
          If m_IsIncluded(LocalReservoirPressureIndex) Then profileData.Numbers(LocalReservoirPressureIndex, index1) = m_pressConvFactor * cumulativesFns.LocalReservoirPressure.f_Linear(d1, False, True)
          cumulativesFns = Nothing
        Else
          ' Without a data source, the pressures at this date are zero.
          If m_IsIncluded(ManifoldPressureIndex) Then profileData.Numbers(ManifoldPressureIndex, index1) = 0.0
          If m_IsIncluded(PipeEndPressureIndex) Then profileData.Numbers(PipeEndPressureIndex, index1) = 0.0
          If m_IsIncluded(LocalReservoirPressureIndex) Then profileData.Numbers(LocalReservoirPressureIndex, index1) = 0.0
        End If
      End If

      'Capacities
      If includeCapacities Then
        ' Capacities come from a separate set of functions of time, but they are interpolated and
        ' scaled exactly like the cumulatives.
        If p IsNot Nothing Then
          Dim capacitiesFns As SetOfCumulativesOrRatesAsXYFns = p.CapacitiesAsXYfnsOfTime
          ' Oil, water, liquid and injection water use the liquid factor, the gas kinds use the
          ' gas factor, and the user-defined fluid uses its own factor.
          If m_IsIncluded(OilCapacityIndex) Then profileData.Numbers(OilCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Oil.f_Linear(d1, False, True)
          If m_IsIncluded(TotalGasCapacityIndex) Then profileData.Numbers(TotalGasCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.TotalGas.f_Linear(d1, False, True)
          If m_IsIncluded(ProducedGasCapacityIndex) Then profileData.Numbers(ProducedGasCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.ProducedGas.f_Linear(d1, False, True)
          If m_IsIncluded(WaterCapacityIndex) Then profileData.Numbers(WaterCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Water.f_Linear(d1, False, True)
          If m_IsIncluded(LiquidCapacityIndex) Then profileData.Numbers(LiquidCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Liquid.f_Linear(d1, False, True)
          If m_IsIncluded(LiftGasCapacityIndex) Then profileData.Numbers(LiftGasCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.LiftGas.f_Linear(d1, False, True)
          If m_IsIncluded(GasInjectionCapacityIndex) Then profileData.Numbers(GasInjectionCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.InjectionGas.f_Linear(d1, False, True)
          If m_IsIncluded(WaterInjectionCapacityIndex) Then profileData.Numbers(WaterInjectionCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.InjectionWater.f_Linear(d1, False, True)
          If m_IsIncluded(UdfCapacityIndex) Then profileData.Numbers(UdfCapacityIndex, index1) = m_UdfConvFactor * capacitiesFns.UserDefinedFluid.f_Linear(d1, False, True)
          ' Power and GHG capacities
          If m_IsIncluded(PowerSuppliedCapacityIndex) Then profileData.Numbers(PowerSuppliedCapacityIndex, index1) = m_powerConvFactor * capacitiesFns.PowerSupplied.f_Linear(d1, False, True)
          If m_IsIncluded(PowerUsedCapacityIndex) Then profileData.Numbers(PowerUsedCapacityIndex, index1) = m_powerConvFactor * capacitiesFns.PowerUsed.f_Linear(d1, False, True)
          If m_IsIncluded(PowerGeneratedCapacityIndex) Then profileData.Numbers(PowerGeneratedCapacityIndex, index1) = m_powerConvFactor * capacitiesFns.PowerGenerated.f_Linear(d1, False, True)
          If m_IsIncluded(GHGCapacityIndex) Then profileData.Numbers(GHGCapacityIndex, index1) = m_GHGConvFactor * capacitiesFns.GHG.f_Linear(d1, False, True)
          ' Calculated quantities
          If m_IsIncluded(VoidageCapacityIndex) Then profileData.Numbers(VoidageCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Voidage.f_Linear(d1, False, True)
          If m_IsIncluded(ReplacementCapacityIndex) Then profileData.Numbers(ReplacementCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.Replacement.f_Linear(d1, False, True)
          If m_IsIncluded(LiftGasUsedCapacityIndex) Then profileData.Numbers(LiftGasUsedCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.LiftGasUsed.f_Linear(d1, False, True)
          If m_IsIncluded(FlareCapacityIndex) Then profileData.Numbers(FlareCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.Flare.f_Linear(d1, False, True)
          If m_IsIncluded(FuelGasCapacityIndex) Then profileData.Numbers(FuelGasCapacityIndex, index1) = m_gasConvFactor * capacitiesFns.FuelGas.f_Linear(d1, False, True)
          If m_IsIncluded(FuelOilCapacityIndex) Then profileData.Numbers(FuelOilCapacityIndex, index1) = m_liquidConvFactor * capacitiesFns.FuelOil.f_Linear(d1, False, True)
          capacitiesFns = Nothing
        Else
          ' Zero capacities when no profile covers the date.
          If m_IsIncluded(OilCapacityIndex) Then profileData.Numbers(OilCapacityIndex, index1) = 0.0
          If m_IsIncluded(TotalGasCapacityIndex) Then profileData.Numbers(TotalGasCapacityIndex, index1) = 0.0
          If m_IsIncluded(ProducedGasCapacityIndex) Then profileData.Numbers(ProducedGasCapacityIndex, index1) = 0.0
          If m_IsIncluded(WaterCapacityIndex) Then profileData.Numbers(WaterCapacityIndex, index1) = 0.0
          If m_IsIncluded(LiquidCapacityIndex) Then profileData.Numbers(LiquidCapacityIndex, index1) = 0.0
          If m_IsIncluded(LiftGasCapacityIndex) Then profileData.Numbers(LiftGasCapacityIndex, index1) = 0.0
          If m_IsIncluded(GasInjectionCapacityIndex) Then profileData.Numbers(GasInjectionCapacityIndex, index1) = 0.0
          If m_IsIncluded(WaterInjectionCapacityIndex) Then profileData.Numbers(WaterInjectionCapacityIndex, index1) = 0.0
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
        ' Compositions come from the profile's Composition object. A missing object and one with
        ' no data are treated alike and give zeros.
        If p IsNot Nothing Then
          If p.Composition Is Nothing OrElse p.Composition.NoDataFound Then
            If m_IsIncluded(GasSpecificGravityIndex) Then profileData.Numbers(GasSpecificGravityIndex, index1) = 0.0
            If m_IsIncluded(C1Index) Then profileData.Numbers(C1Index, index1) = 0.0
            If m_IsIncluded(C2Index) Then profileData.Numbers(C2Index, index1) = 0.0
            If m_IsIncluded(C3Index) Then profileData.Numbers(C3Index, index1) = 0.0
            If m_IsIncluded(C4Index) Then profileData.Numbers(C4Index, index1) = 0.0
            If m_IsIncluded(C5Index) Then profileData.Numbers(C5Index, index1) = 0.0
            If m_IsIncluded(C6Index) Then profileData.Numbers(C6Index, index1) = 0.0
            If m_IsIncluded(C7Index) Then profileData.Numbers(C7Index, index1) = 0.0
            If m_IsIncluded(CO2Index) Then profileData.Numbers(CO2Index, index1) = 0.0
            If m_IsIncluded(N2Index) Then profileData.Numbers(N2Index, index1) = 0.0
            If m_IsIncluded(H2SIndex) Then profileData.Numbers(H2SIndex, index1) = 0.0
            If m_IsIncluded(OtherIndex) Then profileData.Numbers(OtherIndex, index1) = 0.0
            If m_IsIncluded(OilSpecificGravityIndex) Then profileData.Numbers(OilSpecificGravityIndex, index1) = 0.0
          Else
            ' Composition values are interpolated at the output date without any conversion
            ' factor.
            Dim compositionFns As CompositionAsXYFns = p.Composition.CumulativesAsXYfnsOfTime
            If m_IsIncluded(GasSpecificGravityIndex) Then profileData.Numbers(GasSpecificGravityIndex, index1) = compositionFns.Gas_SpecificGravity.f_Linear(d1, False, False)
            If m_IsIncluded(C1Index) Then profileData.Numbers(C1Index, index1) = compositionFns.Gas_C1.f_Linear(d1, False, False)
            If m_IsIncluded(C2Index) Then profileData.Numbers(C2Index, index1) = compositionFns.Gas_C2.f_Linear(d1, False, False)
            If m_IsIncluded(C3Index) Then profileData.Numbers(C3Index, index1) = compositionFns.Gas_C3.f_Linear(d1, False, False)
            If m_IsIncluded(C4Index) Then profileData.Numbers(C4Index, index1) = compositionFns.Gas_C4.f_Linear(d1, False, False)
            If m_IsIncluded(C5Index) Then profileData.Numbers(C5Index, index1) = compositionFns.Gas_C5.f_Linear(d1, False, False)
            If m_IsIncluded(C6Index) Then profileData.Numbers(C6Index, index1) = compositionFns.Gas_C6.f_Linear(d1, False, False)
            If m_IsIncluded(C7Index) Then profileData.Numbers(C7Index, index1) = compositionFns.Gas_C7.f_Linear(d1, False, False)
            If m_IsIncluded(CO2Index) Then profileData.Numbers(CO2Index, index1) = compositionFns.Gas_CO2.f_Linear(d1, False, False)
            If m_IsIncluded(N2Index) Then profileData.Numbers(N2Index, index1) = compositionFns.Gas_N2.f_Linear(d1, False, False)
            If m_IsIncluded(H2SIndex) Then profileData.Numbers(H2SIndex, index1) = compositionFns.Gas_H2Sppm.f_Linear(d1, False, False)
            If m_IsIncluded(OtherIndex) Then profileData.Numbers(OtherIndex, index1) = compositionFns.Gas_Other.f_Linear(d1, False, False)
            If m_IsIncluded(OilSpecificGravityIndex) Then profileData.Numbers(OilSpecificGravityIndex, index1) = compositionFns.Oil_SpecificGravity.f_Linear(d1, False, False)
            compositionFns = Nothing
          End If
        Else
          ' No data source at this date, so every included composition row is zero.
          If m_IsIncluded(GasSpecificGravityIndex) Then profileData.Numbers(GasSpecificGravityIndex, index1) = 0.0
          If m_IsIncluded(C1Index) Then profileData.Numbers(C1Index, index1) = 0.0
          If m_IsIncluded(C2Index) Then profileData.Numbers(C2Index, index1) = 0.0
          If m_IsIncluded(C3Index) Then profileData.Numbers(C3Index, index1) = 0.0
          If m_IsIncluded(C4Index) Then profileData.Numbers(C4Index, index1) = 0.0
          If m_IsIncluded(C5Index) Then profileData.Numbers(C5Index, index1) = 0.0
          If m_IsIncluded(C6Index) Then profileData.Numbers(C6Index, index1) = 0.0
          If m_IsIncluded(C7Index) Then profileData.Numbers(C7Index, index1) = 0.0
          If m_IsIncluded(CO2Index) Then profileData.Numbers(CO2Index, index1) = 0.0
          If m_IsIncluded(N2Index) Then profileData.Numbers(N2Index, index1) = 0.0
          If m_IsIncluded(H2SIndex) Then profileData.Numbers(H2SIndex, index1) = 0.0
          If m_IsIncluded(OtherIndex) Then profileData.Numbers(OtherIndex, index1) = 0.0
          If m_IsIncluded(OilSpecificGravityIndex) Then profileData.Numbers(OilSpecificGravityIndex, index1) = 0.0
        End If
      End If

    Next
    'Get well information, if requested
    If m_formValues.isWellInfoNeeded Then
      ' The source profile is asked to load its category lookup and well information only while
      ' its Entity is still Nothing; the reads below follow that load.
      If sourceProfile.Entity Is Nothing Then
        sourceProfile.GetCategoryLookupAndOtherWellInformation(ModelForWellInfo)
      End If
      'Categorisations
      If (ModelForWellInfo IsNot Nothing) AndAlso (ModelForWellInfo.Categorisations.Count > 0) Then
        ' One category name per categorisation of the model, in the model's order. When the model
        ' is Nothing or has no categorisations, CategoryNames is not assigned.
        ReDim profileData.CategoryNames(ModelForWellInfo.Categorisations.Count - 1)
        ' index1 is reused as the array position; starting at -1 and incrementing before each
        ' write gives positions 0, 1, 2 and so on.
        index1 = -1
        For Each cat As String In ModelForWellInfo.Categorisations
          index1 += 1
          ' The source profile resolves each name from the categorisation name.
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
      ' The planned start date is kept only when it lies strictly between the two literal bounds.
      ' Any other value, including the Date default, is replaced.
      If (d > #1/1/1900#) And (d < #1/1/2200#) Then
        profileData.StartDate = d
      Else
        ' Assigning Nothing to a Date stores its default value.
        profileData.StartDate = Nothing
      End If
    End If

    ' The caller receives the matrix with only the included rows set here (plus cumulative rows
    ' needed by included rates), the date axes, and the optional well metadata.
    Return profileData
  End Function

#End Region

#End Region

End Class
