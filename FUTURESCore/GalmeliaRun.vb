' Exports a forecasting model's well production profiles into a GALMELIA database as monthly,
' quarterly and annual rows keyed by a version number. WriteProfilesToGALMELIADatabase finds the
' forecast runs for each uncertainty level by case name. It then writes every well in parallel
' through WriteEntityProfileToGALMELIADatabase, which averages rates per month, rolls them up per
' module into quarter and year rows, and queues inserts. The record counters are reset at the
' start of an export and summed atomically by the parallel workers, so
' VerifyThatCorrectNumberOfRecordsAreInDatabase only means something after an export on the same
' instance. DeleteExistingProfilesFromGALMELIADatabase clears a version so the export, which
' refuses to run over existing rows, can be repeated.
Imports System.Threading

Public Class GalmeliaRun
  Private m_FuturesModel As FUTURES.Core.Model
  Private m_GALMELIADatabase As GalmeliaDatabase
  Private m_VersionID As Integer
  ''' <summary>
  ''' Levels whose forecast is enabled in the model, fixed at construction. They scope the existence
  ''' check, the verification counts and the deletion, but not the export loop, which walks every
  ''' enum value.
  ''' </summary>
  Private m_UncertaintyLevelsCalculated As List(Of GALMELIAUncertaintyLevel)
  ''' <summary>
  ''' Totals of rows queued by the last export. The parallel per-well workers add to them with
  ''' Interlocked.Add, and verification compares them against database counts.
  ''' </summary>
  Private N_AnnualRecordsWritten As Integer
  Private N_QuarterlyRecordsWritten As Integer
  Private N_MonthlyRecordsWritten As Integer

  ''' <summary>
  ''' Sets the RenaissanceGalmelia client variant on the supplied model. Each enabled forecast named
  ''' Low, Mid or High then adds its level, in that order; the name Mid maps to Medium.
  ''' </summary>
  Public Sub New(FUTURESModel As Model, GalmeliaDatabaseToUse As GalmeliaDatabase, VersionIDNum As Integer)
    m_FuturesModel = FUTURESModel
    m_FuturesModel.ClientVariant = ClientVariants.RenaissanceGalmelia
    m_GALMELIADatabase = GalmeliaDatabaseToUse
    m_VersionID = VersionIDNum
    m_UncertaintyLevelsCalculated = New List(Of GALMELIAUncertaintyLevel)
    If FuturesModel.HasMatchingEnabledForecast("Low") Then m_UncertaintyLevelsCalculated.Add(GALMELIAUncertaintyLevel.Low)
    If FuturesModel.HasMatchingEnabledForecast("Mid") Then m_UncertaintyLevelsCalculated.Add(GALMELIAUncertaintyLevel.Medium)
    If FuturesModel.HasMatchingEnabledForecast("High") Then m_UncertaintyLevelsCalculated.Add(GALMELIAUncertaintyLevel.High)
  End Sub

  Public ReadOnly Property UncertaintyLevelsCalculated As List(Of GALMELIAUncertaintyLevel)
    Get
      Return m_UncertaintyLevelsCalculated
    End Get
  End Property

  ''' <summary>
  ''' Changing this after an export makes verification and deletion look at a different version from
  ''' the rows just written, because both read it at call time.
  ''' </summary>
  Public Property VersionID As Integer
    Get
      Return m_VersionID
    End Get
    Set(value As Integer)
      m_VersionID = value
    End Set
  End Property
  Public ReadOnly Property FuturesModel As FUTURES.Core.Model
    Get
      Return m_FuturesModel
    End Get
  End Property
  Public ReadOnly Property GalmeliaDatabase As GalmeliaDatabase
    Get
      Return m_GALMELIADatabase
    End Get
  End Property

  ''' <summary>
  ''' Prefers the model's multi-run forecast list. Only when that is empty does it fall back to the
  ''' profile runs of the single run returned by the model's default indexer with False. When
  ''' neither exists it returns an empty list, never Nothing.
  ''' </summary>
  Private Function GetAllForecastResults() As List(Of IProductionProfileSource)
    Dim AllRuns = FuturesModel.GetAllForecastRuns.Cast(Of IProductionProfileSource).ToList
    If AllRuns.Count = 0 Then
      If FuturesModel(False) IsNot Nothing Then
        ' Single run Model...
        AllRuns = FuturesModel(False).GetProfileRuns.Cast(Of IProductionProfileSource).ToList
      Else
        AllRuns = New List(Of IProductionProfileSource)
      End If
    End If

    Return AllRuns
  End Function

  ''' <summary>
  ''' Precondition: no rows may exist for this version in any period table for the enabled levels,
  ''' otherwise a FUTUREException is thrown before anything is queued. Cancellation is checked
  ''' between levels, before and after each well's write, and by Parallel.ForEach itself. Because
  ''' each well submits its own groups, a cancelled export can leave some wells' rows already
  ''' submitted.
  ''' </summary>
  Public Sub WriteProfilesToGALMELIADatabase(ByVal progress As IProgress(Of (percentComplete As Integer, message As String)), ct As CancellationToken)
    Dim NumberFound As Integer
    Dim Foundannual As Integer

    ' Check Database...
    NumberFound = GalmeliaDatabase.GetNumberOfRecordsForVersionID(VersionID, ReportingPeriod.Monthly, UncertaintyLevelsCalculated)
    Dim NumberFoundQuarterly As Integer = GalmeliaDatabase.GetNumberOfRecordsForVersionID(VersionID, ReportingPeriod.Quarterly, UncertaintyLevelsCalculated)
    Foundannual = GalmeliaDatabase.GetNumberOfRecordsForVersionID(VersionID, ReportingPeriod.Annual, UncertaintyLevelsCalculated)
    ' Any existing row for this VersionID and these levels, in any period table, stops the
    ' export before anything is written. DeleteExistingProfilesFromGALMELIADatabase clears them for
    ' a rerun.
    If Foundannual > 0 OrElse NumberFound > 0 OrElse NumberFoundQuarterly > 0 Then Throw New FUTUREException($"{Foundannual} existing records for annual forecast data were found in the database and {NumberFound} records were found in the monthly data.")

    ' Readyyour global to keep track of how many records you are expecting to write...
    N_AnnualRecordsWritten = 0
    ' Counters restart at zero here, so verification after a second export on this instance covers
    ' only the second export's rows.
    N_QuarterlyRecordsWritten = 0
    N_MonthlyRecordsWritten = 0

    Dim AllRuns = GetAllForecastResults()

    ' A percentage of -1 is used for messages that carry no progress fraction. AllRuns is never
    ' Nothing here, since GetAllForecastResults always returns a list.
    progress.Report((-1, $"{AllRuns?.Count} forecasts found"))

    ct.ThrowIfCancellationRequested()

    ' Walks every value of the enum, not just UncertaintyLevelsCalculated. A level is written only
    ' when all twelve case names resolve; otherwise it is logged and skipped, so a single missing
    ' run drops that whole level.
    For Each UncertaintyLevel As GALMELIAUncertaintyLevel In GetType(GALMELIAUncertaintyLevel).GetEnumValues()
      ct.ThrowIfCancellationRequested()
      Dim sourceProfiles = GetForecastProfileSourcesForSingleUncertainty(UncertaintyLevel, AllRuns)
      If sourceProfiles.GetListOfMissingProfiles.Count = 0 Then

        progress.Report((-1, $"Queuing (for export) well profiles for '{UncertaintyLevel.ToString}'"))

        ' Nwells counts every well element, including those skipped below. With 250 wells of which
        ' 10 are skipped, the last report comes at n = 200 and shows 100 * 200 \ 250 = 80 percent.
        Dim Nwells = FuturesModel.WellElements.Count
        Dim NwellsDone As Integer = 0
        ' Each call creates its own insert builders and row data, and the shared counters are
        ' updated through Interlocked. An exception thrown inside one well propagates out of
        ' Parallel.ForEach and ends the export.
        Parallel.ForEach(FuturesModel.WellElements.Cast(Of Well), New ParallelOptions() With {.CancellationToken = ct},
                         Sub(w As Well)
                           Dim WellName = w.Name
                           ' Elements whose name begins with External Fuel Gas, compared with the
                           ' invariant culture, are not exported and do not advance the progress
                           ' count.
                           If Not WellName.StartsWith("External Fuel Gas", StringComparison.InvariantCulture) Then
                             ct.ThrowIfCancellationRequested()
                             WriteEntityProfileToGALMELIADatabase(WellName, sourceProfiles, UncertaintyLevel)
                             ct.ThrowIfCancellationRequested()
                             ' Interlocked.Increment returns the new count, so each multiple of
                             ' 100 is reported by exactly one thread even when wells finish at the
                             ' same moment.
                             Dim n = Interlocked.Increment(NwellsDone)
                             If n Mod 100 = 0 Then progress.Report((100 * n \ Nwells, $"Queuing (for export) '{UncertaintyLevel.ToString}' profile for well {n} of {Nwells}"))
                           End If
                         End Sub)

        ct.ThrowIfCancellationRequested()
        progress.Report((100, $"Queued (for export) well profiles for '{UncertaintyLevel.ToString}'"))
      Else
        Call LogEntry.WriteToLog($"Writing to GALMELIA database - profiles missing from {UncertaintyLevel.ToString}", True, FuturesModel, LogEntryTypes.Information)
      End If
    Next

    ct.ThrowIfCancellationRequested()

  End Sub
  ''' <summary>
  ''' Holds the twelve runs needed for one level: the plain, NA_Increment and
  ''' SINK_GBAR_IPP_Increment cases of Offtake, Availability, Deliverability and Potential.
  ''' </summary>
  Private Class ForecastSourcesForSingleUncertainty
    Public Offtake As IProductionProfileSource
    Public Availability As IProductionProfileSource
    Public Deliverability As IProductionProfileSource
    Public Potential As IProductionProfileSource
    Public OfftakeIncremental As IProductionProfileSource
    Public AvailabilityIncremental As IProductionProfileSource
    Public DeliverabilityIncremental As IProductionProfileSource
    Public PotentialIncremental As IProductionProfileSource
    Public OfftakeDomestic As IProductionProfileSource
    Public AvailabilityDomestic As IProductionProfileSource
    Public DeliverabilityDomestic As IProductionProfileSource
    Public PotentialDomestic As IProductionProfileSource

    ''' <summary>
    ''' Returns the names of unset members in a fixed order. An empty list is the test the export
    ''' uses to decide that a level is complete.
    ''' </summary>
    Public Function GetListOfMissingProfiles() As List(Of String)
      Dim Missing As New List(Of String)
      If Offtake Is Nothing Then Missing.Add("Offtake")
      If Availability Is Nothing Then Missing.Add("Availability")
      If Deliverability Is Nothing Then Missing.Add("Deliverability")
      If Potential Is Nothing Then Missing.Add("Potential")
      If OfftakeIncremental Is Nothing Then Missing.Add("OfftakeIncremental")
      If AvailabilityIncremental Is Nothing Then Missing.Add("AvailabilityIncremental")
      If DeliverabilityIncremental Is Nothing Then Missing.Add("DeliverabilityIncremental")
      If PotentialIncremental Is Nothing Then Missing.Add("PotentialIncremental")
      If OfftakeDomestic Is Nothing Then Missing.Add("OfftakeDomestic")
      If AvailabilityDomestic Is Nothing Then Missing.Add("AvailabilityDomestic")
      If DeliverabilityDomestic Is Nothing Then Missing.Add("DeliverabilityDomestic")
      If PotentialDomestic Is Nothing Then Missing.Add("PotentialDomestic")

      Return Missing
    End Function
  End Class
  ''' <summary>
  ''' Compares each run's CaseName with twelve names built from the level, so for Medium it looks
  ''' for names such as Deliverability_Mid and Offtake_Mid_SINK_GBAR_IPP_Increment. When two runs
  ''' share a name, the later one in the list wins. Unmatched runs are ignored.
  ''' </summary>
  Private Shared Function GetForecastProfileSourcesForSingleUncertainty(targetScenarioLevel As GALMELIAUncertaintyLevel, profileSources As List(Of IProductionProfileSource)) As ForecastSourcesForSingleUncertainty
    Dim results As New ForecastSourcesForSingleUncertainty

    Dim MatchName As String

    Select Case targetScenarioLevel
      Case GALMELIAUncertaintyLevel.Low
        MatchName = "Low"
      Case GALMELIAUncertaintyLevel.Medium
        MatchName = "Mid"
      Case GALMELIAUncertaintyLevel.High
        MatchName = "High"
    End Select

    For Each profileSource In profileSources
      Select Case profileSource.CaseName
        Case $"Potential_{MatchName}"
          results.Potential = profileSource
        Case $"Deliverability_{MatchName}"
          results.Deliverability = profileSource
        Case $"Availability_{MatchName}"
          results.Availability = profileSource
        Case $"Offtake_{MatchName}"
          results.Offtake = profileSource
        Case $"Potential_{MatchName}_NA_Increment"
          results.PotentialIncremental = profileSource
        Case $"Deliverability_{MatchName}_NA_Increment"
          results.DeliverabilityIncremental = profileSource
        Case $"Availability_{MatchName}_NA_Increment"
          results.AvailabilityIncremental = profileSource
        Case $"Offtake_{MatchName}_NA_Increment"
          results.OfftakeIncremental = profileSource
        Case $"Potential_{MatchName}_SINK_GBAR_IPP_Increment"
          results.PotentialDomestic = profileSource
        Case $"Deliverability_{MatchName}_SINK_GBAR_IPP_Increment"
          results.DeliverabilityDomestic = profileSource
        Case $"Availability_{MatchName}_SINK_GBAR_IPP_Increment"
          results.AvailabilityDomestic = profileSource
        Case $"Offtake_{MatchName}_SINK_GBAR_IPP_Increment"
          results.OfftakeDomestic = profileSource
        Case Else
          ' not a match, just ignore it.
      End Select
    Next
    Dim NumberOfMatchesForProfileType = results.GetListOfMissingProfiles.Count
    Return results
  End Function

  ''' <summary>
  ''' Builds and queues every row for one well at one level. That means one row per month up to
  ''' FinalYear, plus, for each quarter and each year through EndYear, one row per module ID seen in
  ''' that period. Offtake drives the module ID and the cumulatives; the other three profile kinds
  ''' only add rates. All inserts are submitted at the end, then the local counts join the shared
  ''' totals.
  ''' </summary>
  Private Sub WriteEntityProfileToGALMELIADatabase(entityName As String, sourceProfiles As ForecastSourcesForSingleUncertainty, UncertaintyLevel As GALMELIAUncertaintyLevel)
    Dim NMonthlyRecordsWritten As Integer = 0
    Dim NQuarterlyRecordsWritten As Integer = 0
    Dim NannualRecordsWritten As Integer = 0
    ' Final Data to be placed into database...

    Dim OfftakeProfile = sourceProfiles.Offtake.GetProductionProfile(entityName)
    ' The Offtake profile supplies the dates, module IDs and cumulatives read in the month loop,
    ' so a well needs one for the loop to run.
    Dim DelProfile = sourceProfiles.Deliverability.GetProductionProfile(entityName)
    Dim AvailProfile = sourceProfiles.Availability.GetProductionProfile(entityName)
    Dim PotentialProfile = sourceProfiles.Potential.GetProductionProfile(entityName)
    Dim OfftakeIncrementalProfile = sourceProfiles.OfftakeIncremental.GetProductionProfile(entityName)
    Dim DelProfileIncremental = sourceProfiles.DeliverabilityIncremental.GetProductionProfile(entityName)
    Dim AvailProfileIncremental = sourceProfiles.AvailabilityIncremental.GetProductionProfile(entityName)
    Dim PotentialProfileIncremental = sourceProfiles.PotentialIncremental.GetProductionProfile(entityName)
    Dim OfftakeDomesticProfile = sourceProfiles.OfftakeDomestic.GetProductionProfile(entityName)
    Dim DelProfileDomestic = sourceProfiles.DeliverabilityDomestic.GetProductionProfile(entityName)
    Dim AvailProfileDomestic = sourceProfiles.AvailabilityDomestic.GetProductionProfile(entityName)
    Dim PotentialProfileDomestic = sourceProfiles.PotentialDomestic.GetProductionProfile(entityName)

    Dim cCumulativeLifetimes As CumulativesAtSingleDate

    '  Setup the SQLInsertStrings for GALMELIA.
    Dim MonthlyDBTableName = GalmeliaDatabase.GetDBTableName(UncertaintyLevel, ReportingPeriod.Monthly)
    Dim QuarterlyDBTableName = GalmeliaDatabase.GetDBTableName(UncertaintyLevel, ReportingPeriod.Quarterly)
    Dim AnnualDBTableName = GalmeliaDatabase.GetDBTableName(UncertaintyLevel, ReportingPeriod.Annual)

    ' A separate builder per period table. Each accumulates a group of rows that is submitted
    ' once, after the year loop.
    Dim SQLInsert As New SQLInsertStringForGALMELIA(GalmeliaDatabase)
    Dim SQLInsertQuarter As New SQLInsertStringForGALMELIA(GalmeliaDatabase)
    Dim SQLInsertAnnual As New SQLInsertStringForGALMELIA(GalmeliaDatabase)

    SQLInsert.TableName = MonthlyDBTableName
    SQLInsertQuarter.TableName = QuarterlyDBTableName
    SQLInsertAnnual.TableName = AnnualDBTableName
    Dim SQLInsertQFRWData As SQLInsertStringForGALMELIA = Nothing
    ' Low-level annual rows also go to the table named by LOWDBTableName. This builder exists only
    ' for Low, and every later use is guarded by the same test.
    If UncertaintyLevel = GALMELIAUncertaintyLevel.Low Then SQLInsertQFRWData = New SQLInsertStringForGALMELIA(GalmeliaDatabase)
    If UncertaintyLevel = GALMELIAUncertaintyLevel.Low Then SQLInsertQFRWData.TableName = GalmeliaDatabase.LOWDBTableName

    ' For the moment, limit output to 20 years...
    Dim StartYear As Integer = FuturesModel.StartDate.Year
    ' Subtracting an hour stops an end date at exactly midnight on 1 January from adding a year
    ' with no forecast days. FinalYear caps monthly rows at twenty calendar years, so a start year
    ' Y and end year Y+30 give Y+19. Quarter and annual rows are still written for every year up
    ' to EndYear.
    Dim EndYear As Integer = FuturesModel.EndDate.AddHours(-1).Year
    Dim FinalYear As Integer = Math.Min(EndYear, StartYear + 20 - 1)

    Dim YearSummary As New PeriodSummaryBuilder
    Dim QuarterSummary As New PeriodSummaryBuilder

    For CY As Integer = StartYear To EndYear
      ' Calculate Annual Year totals.
      YearSummary.Clear()
      Dim YearStartDate As Date = New Date(CY, 1, 1)
      Dim NextyearStartDate = New Date(CY + 1, 1, 1)
      ' A leap year gives 366 days, so January's annual weight is 31/366. The twelve monthly
      ' weights of a year sum to one.
      Dim YearLengthDays As Double = (NextyearStartDate - YearStartDate).TotalDays

      For CM As Integer = 1 To 12
        Dim mRowData As New RowDataForWritingToGALMELIADatabaseTable

        ' The quarter accumulator is cleared at months 1, 4, 7 and 10 and flushed at 3, 6, 9 and
        ' 12, so each quarter's rows cover exactly three months.
        Select Case CM
          Case 1, 4, 7, 10
            ' Start of quarter. Restart accumulator.
            QuarterSummary.Clear()
        End Select

        Dim MonthStartDate As Date = New Date(CY, CM, 1)
        Dim MonthEndDate As Date = MonthStartDate.AddMonths(1)
        ' Cumulatives are read at the first day of the following month, so each row carries the
        ' total to the close of its month.
        cCumulativeLifetimes = GetCumulativeValuesAtSpecifiedDate(OfftakeProfile, MonthEndDate)

        ' Locate Date in DatesArray
        Dim DateIndexInProfile = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(OfftakeProfile.DatesArray, MonthStartDate, False)
        ' The search finds the last profile date at or before the month start. A month that starts
        ' before the first date gives a negative index, which is clamped to 0 so the first entry's
        ' module ID is used.
        If DateIndexInProfile < 0 Then DateIndexInProfile = 0
        ' The note at that index must convert to an integer. CInt throws otherwise, which ends
        ' this well and, through Parallel.ForEach, the export.
        Dim iModuleID As Integer = CInt(OfftakeProfile.Notes(DateIndexInProfile))

        With mRowData
          .HFRWreportingDate = MonthStartDate
          .ModuleID = iModuleID
          ' Offtake rates are computed outside the Try, so a failure there propagates. A failure
          ' in the other three kinds is logged instead, and any of their rate sets not yet
          ' assigned stay at zero.
          .OfftakeRates = GetAverageCalDayRateInDateRange(OfftakeProfile, OfftakeIncrementalProfile, OfftakeDomesticProfile, MonthStartDate, MonthEndDate)
          .OfftakeCumulativeGas = cCumulativeLifetimes.GasCum
          .OfftakeCumulativeOil = cCumulativeLifetimes.OilCum
          .OfftakeCumulativeWater = cCumulativeLifetimes.WaterCum

          Try
            .PotentialRates = GetAverageCalDayRateInDateRange(PotentialProfile, PotentialProfileIncremental, PotentialProfileDomestic, MonthStartDate, MonthEndDate)
            .DeliverabilityRates = GetAverageCalDayRateInDateRange(DelProfile, DelProfileIncremental, DelProfileDomestic, MonthStartDate, MonthEndDate)
            .AvailabilityRates = GetAverageCalDayRateInDateRange(AvailProfile, AvailProfileIncremental, AvailProfileDomestic, MonthStartDate, MonthEndDate)
          Catch ex As Exception
            Utilities.ErrorsFromCoreApp(False, ex, entityName & " - writing Offtake succeeded, but problems encountered with the other profiles. ", Nothing)
          End Try

          ' Months past FinalYear still feed the quarter and year summaries; only their monthly
          ' rows are skipped.
          If (CY <= FinalYear) Then
            WriteSingleTimeStepToDatabase(SQLInsert, mRowData)
            NMonthlyRecordsWritten += 1
          End If


          Dim TimeSpanOfThisCalDayWeight As Double = (MonthEndDate - MonthStartDate).TotalDays / YearLengthDays
          ' Year rows are dated the last day of the year, found as the next year's start minus one
          ' day.
          YearSummary.AddMonth(iModuleID, NextyearStartDate.AddDays(-1), mRowData, TimeSpanOfThisCalDayWeight)

          ' Last day of the Quarter.
          Dim QuarterStartdate As New Date(CY, ((CM - 1) \ 3) * 3 + 1, 1)
          ' The quarter start month is ((CM - 1) \ 3) * 3 + 1, so May (CM = 5) gives 4. The first
          ' quarter of a non-leap year has 90 days, so January weighs 31/90.
          Dim NextQuarterStartDate = QuarterStartdate.AddMonths(3)
          Dim quarterlengthdays = (NextQuarterStartDate - QuarterStartdate).TotalDays
          Dim ThisMonthlyCalDayWeight = (MonthEndDate - MonthStartDate).TotalDays / quarterlengthdays

          QuarterSummary.AddMonth(iModuleID, NextQuarterStartDate.AddDays(-1), mRowData, ThisMonthlyCalDayWeight)


          ' Quarter rows are queued after the quarter's third month has been added, one per module
          ' ID that appeared in it. A module present in only some months gets zero for the others,
          ' so its rate is spread over the whole quarter's days.
          Select Case CM
            Case 3, 6, 9, 12
              ' Write Quarterly information
              For Each q As RowDataForWritingToGALMELIADatabaseTable In QuarterSummary.Rows.Values
                WriteSingleTimeStepToDatabase(SQLInsertQuarter, q)
                NQuarterlyRecordsWritten += 1
              Next
          End Select
        End With
      Next CM

      ' Write Annual Information...
      For Each m As RowDataForWritingToGALMELIADatabaseTable In YearSummary.Rows.Values
        ' Annual rows follow the same per-module rule. If months 1 to 6 carry module A and 7 to 12
        ' module B, two rows are written, each averaging its six months over the full year's days.
        WriteSingleTimeStepToDatabase(SQLInsertAnnual, m)
        NannualRecordsWritten += 1


        ' For Low, each annual row is also written to the second table and counted again, so the
        ' annual total includes both tables.
        If UncertaintyLevel = GALMELIAUncertaintyLevel.Low Then
          WriteSingleTimeStepToDatabase(SQLInsertQFRWData, m)
          NannualRecordsWritten += 1
        End If
      Next

    Next

    ' Submit the Final INSERTs.
    SQLInsert.SubmitGroup()
    ' Each builder's queued rows are submitted here once, after every month, quarter and year row
    ' for this well has been added.
    SQLInsertQuarter.SubmitGroup()
    SQLInsertAnnual.SubmitGroup()
    If UncertaintyLevel = GALMELIAUncertaintyLevel.Low Then SQLInsertQFRWData.SubmitGroup()

    ' Per-well counts are added atomically because many wells finish on different threads at once.
    Call Interlocked.Add(N_MonthlyRecordsWritten, NMonthlyRecordsWritten)
    Call Interlocked.Add(N_QuarterlyRecordsWritten, NQuarterlyRecordsWritten)
    Call Interlocked.Add(N_AnnualRecordsWritten, NannualRecordsWritten)
  End Sub

  ''' <summary>
  ''' Compares the counters from the last export with the row counts read back for this version and
  ''' the enabled levels. It logs a warning for each period that differs and returns False if any
  ''' does. Called before any export, it compares zeros with whatever the database holds.
  ''' </summary>
  Public Function VerifyThatCorrectNumberOfRecordsAreInDatabase() As Boolean
    Dim results As Boolean = True
    ' Check Database...
    Dim NumberFound As Integer = Me.GalmeliaDatabase.GetNumberOfRecordsForVersionID(Me.VersionID, ReportingPeriod.Monthly, UncertaintyLevelsCalculated)
    Dim NumberFoundQuarterly As Integer = Me.GalmeliaDatabase.GetNumberOfRecordsForVersionID(Me.VersionID, ReportingPeriod.Quarterly, UncertaintyLevelsCalculated)
    Dim FoundannualRecords As Integer = Me.GalmeliaDatabase.GetNumberOfRecordsForVersionID(Me.VersionID, ReportingPeriod.Annual, UncertaintyLevelsCalculated)


    If N_MonthlyRecordsWritten <> NumberFound Then
      Dim LogEntryToAdd As New LogEntry With {
              .AboutRun = Me.FuturesModel,
              .EntryType = LogEntryTypes.Calculation_Warning,
              .TextOfEntry = $"Writing to GALMELIA database - number of monthly records submitted ({Me.N_MonthlyRecordsWritten}) does not match number actually found ({NumberFound}) for VersionID={Me.VersionID}."
            }
      LogEntryToAdd.WriteAndClear()
      results = False
    End If

    If N_QuarterlyRecordsWritten <> NumberFoundQuarterly Then
      Dim LogEntryToAdd As New LogEntry With {
              .AboutRun = Me.FuturesModel,
              .EntryType = LogEntryTypes.Calculation_Warning,
              .TextOfEntry = $"Writing to GALMELIA database - number of quarterly records submitted ({Me.N_QuarterlyRecordsWritten}) does not match number actually found ({NumberFoundQuarterly}) for VersionID={Me.VersionID}."
            }
      LogEntryToAdd.WriteAndClear()
      results = False
    End If

    If N_AnnualRecordsWritten <> FoundannualRecords Then
      Dim LogEntryToAdd As New LogEntry With {
              .AboutRun = Me.FuturesModel,
              .EntryType = LogEntryTypes.Calculation_Warning,
              .TextOfEntry = $"Writing to GALMELIA database - number of annual records submitted ({Me.N_AnnualRecordsWritten}) does not match number actually found ({FoundannualRecords}) for VersionID={Me.VersionID}."
            }
      LogEntryToAdd.WriteAndClear()
      results = False
    End If

    Return results
  End Function

  ''' <summary>
  ''' Averages each stream between startDate and endDate using the profile's calendar-day average.
  ''' Oil, produced gas and water come from the main profile, flare and fuel gas from the
  ''' incremental one, and domestic gas from the domestic total. Gas values are multiplied by 1000.
  ''' When the main profile is Nothing or has no data, every rate stays zero.
  ''' </summary>
  Private Function GetAverageCalDayRateInDateRange(mainDbProfile As Core.DatabaseProductionProfile, incrementalDbProfile As Core.DatabaseProductionProfile, domesticDbProfile As Core.DatabaseProductionProfile, startDate As Date, endDate As Date) As RatesAtSingleDate
    Dim aveRatesInDateRange As New RatesAtSingleDate

    If mainDbProfile IsNot Nothing AndAlso mainDbProfile.NoDataFound = False Then
      '  Calculate the Oil.
      aveRatesInDateRange.OilRate = mainDbProfile.Oil.AverageCalDayRateInDateRange(startDate, endDate, True)

      '  Calculate the Gas . 
      aveRatesInDateRange.GasRate = mainDbProfile.ProdGas.AverageCalDayRateInDateRange(startDate, endDate, True) * 1000

      '  Calculate the Water.
      aveRatesInDateRange.WaterRate = mainDbProfile.Water.AverageCalDayRateInDateRange(startDate, endDate, True)

      aveRatesInDateRange.GasRateToFlare = incrementalDbProfile.Flare.AverageCalDayRateInDateRange(startDate, endDate, True) * 1000
      aveRatesInDateRange.GasRateToOwnUse = incrementalDbProfile.FuelGas.AverageCalDayRateInDateRange(startDate, endDate, True) * 1000
      ' Domestic is computed before sales because sales subtracts it. An incremental total of 5
      ' and a domestic total of 2 give sales of 5000 - 2000 = 3000.
      aveRatesInDateRange.GasRateToDomestic = domesticDbProfile.TotalGas.AverageCalDayRateInDateRange(startDate, endDate, True) * 1000

      '  Total Gas to sales is just the incremental total, less incremental gas to domestic.
      aveRatesInDateRange.GasRateToSales = (incrementalDbProfile.TotalGas.AverageCalDayRateInDateRange(startDate, endDate, True) * 1000) - aveRatesInDateRange.GasRateToDomestic

    End If


    Return aveRatesInDateRange

  End Function
  ''' <summary>
  ''' Reads the oil, produced gas and water cumulatives at the date, passed to each function as an
  ''' OLE Automation date number. Produced gas is scaled by 1e-06. A missing profile, or one with no
  ''' data, yields zeros.
  ''' </summary>
  Private Function GetCumulativeValuesAtSpecifiedDate(dbProfile As Core.DatabaseProductionProfile, specifiedDate As Date) As CumulativesAtSingleDate
    Dim results As New CumulativesAtSingleDate
    Dim D1 = specifiedDate.ToOADate

    If dbProfile IsNot Nothing AndAlso dbProfile.NoDataFound = False Then
      ' Calculate OIL Cumulative production on the Specified latest Date.
      results.OilCum = dbProfile.CumulativesAsXYfnsOfTime.Oil.f(D1, True, True, Double.NaN)

      '  Calculate the Gas 
      results.GasCum = dbProfile.CumulativesAsXYfnsOfTime.ProducedGas.f(D1, True, True, Double.NaN) * 1.0E-06

      ' Calculate WATER Cumulative production on the Specified Latest Date.
      results.WaterCum = dbProfile.CumulativesAsXYfnsOfTime.Water.f(D1, True, True, Double.NaN)
    End If

    Return results

  End Function

  ''' <summary>
  ''' Copies one row into the reusable builder column by column and queues it; every listed column
  ''' is set on each call. GOR and BSW are computed when read, so a month with zero oil writes
  ''' Infinity or NaN for GOR.
  ''' </summary>
  Private Sub WriteSingleTimeStepToDatabase(SqlInsertStringToUse As SQLInsertStringForGALMELIA, rowDataToWrite As RowDataForWritingToGALMELIADatabaseTable)
    ' Write to Database...

    SqlInsertStringToUse.ChangeValue("MODULE_ID", rowDataToWrite.ModuleID)
    SqlInsertStringToUse.ChangeValue("VERSIONID", Me.VersionID)
    SqlInsertStringToUse.ChangeValue("FORECAST_DATE", rowDataToWrite.HFRWreportingDate)

    SqlInsertStringToUse.ChangeValue("GAS_POT", rowDataToWrite.PotentialRates.GasRate)
    SqlInsertStringToUse.ChangeValue("OIL_POT", rowDataToWrite.PotentialRates.OilRate)
    SqlInsertStringToUse.ChangeValue("WAT_POT", rowDataToWrite.PotentialRates.WaterRate)
    SqlInsertStringToUse.ChangeValue("GOR_POT", rowDataToWrite.PotentialRates.GOR)
    SqlInsertStringToUse.ChangeValue("BSW_POT", rowDataToWrite.PotentialRates.BSW)
    SqlInsertStringToUse.ChangeValue("GAS_POT_SALES", rowDataToWrite.PotentialRates.GasRateToSales)
    SqlInsertStringToUse.ChangeValue("GAS_POT_FLARE", rowDataToWrite.PotentialRates.GasRateToFlare)
    SqlInsertStringToUse.ChangeValue("GAS_POT_OWNUSE", rowDataToWrite.PotentialRates.GasRateToOwnUse)
    SqlInsertStringToUse.ChangeValue("GAS_POT_DOM", rowDataToWrite.PotentialRates.GasRateToDomestic)

    SqlInsertStringToUse.ChangeValue("GAS_DEL", rowDataToWrite.DeliverabilityRates.GasRate)
    SqlInsertStringToUse.ChangeValue("OIL_DEL", rowDataToWrite.DeliverabilityRates.OilRate)
    SqlInsertStringToUse.ChangeValue("WAT_DEL", rowDataToWrite.DeliverabilityRates.WaterRate)
    SqlInsertStringToUse.ChangeValue("GOR_DEL", rowDataToWrite.DeliverabilityRates.GOR)
    SqlInsertStringToUse.ChangeValue("BSW_DEL", rowDataToWrite.DeliverabilityRates.BSW)
    SqlInsertStringToUse.ChangeValue("GAS_DEL_SALES", rowDataToWrite.DeliverabilityRates.GasRateToSales)
    SqlInsertStringToUse.ChangeValue("GAS_DEL_FLARE", rowDataToWrite.DeliverabilityRates.GasRateToFlare)
    SqlInsertStringToUse.ChangeValue("GAS_DEL_OWNUSE", rowDataToWrite.DeliverabilityRates.GasRateToOwnUse)
    SqlInsertStringToUse.ChangeValue("GAS_DEL_DOM", rowDataToWrite.DeliverabilityRates.GasRateToDomestic)

    SqlInsertStringToUse.ChangeValue("GAS_AVL", rowDataToWrite.AvailabilityRates.GasRate)
    SqlInsertStringToUse.ChangeValue("OIL_AVL", rowDataToWrite.AvailabilityRates.OilRate)
    SqlInsertStringToUse.ChangeValue("WAT_AVL", rowDataToWrite.AvailabilityRates.WaterRate)
    SqlInsertStringToUse.ChangeValue("GOR_AVL", rowDataToWrite.AvailabilityRates.GOR)
    SqlInsertStringToUse.ChangeValue("BSW_AVL", rowDataToWrite.AvailabilityRates.BSW)
    SqlInsertStringToUse.ChangeValue("GAS_AVL_SALES", rowDataToWrite.AvailabilityRates.GasRateToSales)
    SqlInsertStringToUse.ChangeValue("GAS_AVL_FLARE", rowDataToWrite.AvailabilityRates.GasRateToFlare)
    SqlInsertStringToUse.ChangeValue("GAS_AVL_OWNUSE", rowDataToWrite.AvailabilityRates.GasRateToOwnUse)
    SqlInsertStringToUse.ChangeValue("GAS_AVL_DOM", rowDataToWrite.AvailabilityRates.GasRateToDomestic)

    SqlInsertStringToUse.ChangeValue("GAS_OFF", rowDataToWrite.OfftakeRates.GasRate)
    SqlInsertStringToUse.ChangeValue("OIL_OFF", rowDataToWrite.OfftakeRates.OilRate)
    SqlInsertStringToUse.ChangeValue("WAT_OFF", rowDataToWrite.OfftakeRates.WaterRate)
    SqlInsertStringToUse.ChangeValue("GOR_OFF", rowDataToWrite.OfftakeRates.GOR)
    SqlInsertStringToUse.ChangeValue("BSW_OFF", rowDataToWrite.OfftakeRates.BSW)
    SqlInsertStringToUse.ChangeValue("GAS_OFF_SALES", rowDataToWrite.OfftakeRates.GasRateToSales)
    SqlInsertStringToUse.ChangeValue("GAS_OFF_FLARE", rowDataToWrite.OfftakeRates.GasRateToFlare)
    SqlInsertStringToUse.ChangeValue("GAS_OFF_OWNUSE", rowDataToWrite.OfftakeRates.GasRateToOwnUse)
    SqlInsertStringToUse.ChangeValue("GAS_OFF_DOM", rowDataToWrite.OfftakeRates.GasRateToDomestic)

    SqlInsertStringToUse.ChangeValue("GAS_CUM_OFF", rowDataToWrite.OfftakeCumulativeGas)
    SqlInsertStringToUse.ChangeValue("OIL_CUM_OFF", rowDataToWrite.OfftakeCumulativeOil)
    SqlInsertStringToUse.ChangeValue("WAT_CUM_OFF", rowDataToWrite.OfftakeCumulativeWater)

    SqlInsertStringToUse.SubmitCurrentValuesToGroup()
  End Sub
  ''' <summary>
  ''' Deletes this version's rows for the enabled levels only, and returns the chunk information the
  ''' database reports.
  ''' </summary>
  Public Function DeleteExistingProfilesFromGALMELIADatabase() As List(Of GenericWriteableDatabase.InfoForDeleteInChunks)
    Return GalmeliaDatabase.DeleteProfilesFromGALMELIADatabase(Me.VersionID, UncertaintyLevelsCalculated)
  End Function


  ''' <summary>
  ''' Describes one output row. Its rates are structures held in fields, so AddRatesFromRowData
  ''' changes them in place.
  ''' </summary>
  Private Class RowDataForWritingToGALMELIADatabaseTable
    Public HFRWreportingDate As Date
    Public ModuleID As Integer
    Public PotentialRates As RatesAtSingleDate
    Public DeliverabilityRates As RatesAtSingleDate
    Public AvailabilityRates As RatesAtSingleDate
    Public OfftakeRates As RatesAtSingleDate
    Public OfftakeCumulativeGas As Double
    Public OfftakeCumulativeOil As Double
    Public OfftakeCumulativeWater As Double

    ''' <summary>
    ''' Adds Coefficient times each of the four rate sets. Cumulatives are left to SetCumulatives
    ''' and are not weighted.
    ''' </summary>
    Public Sub AddRatesFromRowData(RowDataToAdd As RowDataForWritingToGALMELIADatabaseTable, Coefficient As Double)
      With RowDataToAdd
        Me.PotentialRates.Add(RowDataToAdd.PotentialRates, Coefficient)
        Me.DeliverabilityRates.Add(RowDataToAdd.DeliverabilityRates, Coefficient)
        Me.AvailabilityRates.Add(RowDataToAdd.AvailabilityRates, Coefficient)
        Me.OfftakeRates.Add(RowDataToAdd.OfftakeRates, Coefficient)
      End With
    End Sub
    ''' <summary>
    ''' Cumulatives are copied, not summed, so the last month added supplies the period's closing
    ''' totals.
    ''' </summary>
    Public Sub SetCumulatives(FromRowData As RowDataForWritingToGALMELIADatabaseTable)
      With FromRowData
        Me.OfftakeCumulativeGas = FromRowData.OfftakeCumulativeGas
        Me.OfftakeCumulativeOil = FromRowData.OfftakeCumulativeOil
        Me.OfftakeCumulativeWater = FromRowData.OfftakeCumulativeWater
      End With
    End Sub
  End Class

  ''' <summary>
  ''' Accumulates one summary row per module ID for the current quarter or year. The caller must
  ''' Clear it at each period start. A row's date is fixed by the first month that creates it.
  ''' </summary>
  Private Class PeriodSummaryBuilder
    Public ReadOnly Rows As New Dictionary(Of Integer, RowDataForWritingToGALMELIADatabaseTable)

    ''' <summary>
    ''' A new row starts with zero rates, so after all months its rate is the sum of weight times
    ''' monthly rate. That is a calendar-day weighted average when the module covers the whole
    ''' period.
    ''' </summary>
    Public Sub AddMonth(moduleID As Integer, reportingDate As DateTime, monthlyRow As RowDataForWritingToGALMELIADatabaseTable, weight As Double)
      Dim thisRow As RowDataForWritingToGALMELIADatabaseTable = Nothing
      If Not Rows.TryGetValue(moduleID, thisRow) Then
        ' Create it...
        thisRow = New RowDataForWritingToGALMELIADatabaseTable With {.ModuleID = moduleID, .HFRWreportingDate = reportingDate}
        Rows.Add(moduleID, thisRow)
      End If

      ' Then Add this thing...
      thisRow.AddRatesFromRowData(monthlyRow, weight)
      thisRow.SetCumulatives(monthlyRow)
    End Sub
    Public Sub Clear()
      Rows.Clear()
    End Sub
  End Class

  ''' <summary>
  ''' Rates are plain fields so Add can build weighted sums. GOR and BSW are never stored and are
  ''' recomputed from the summed rates, so a period's GOR is the ratio of its averaged gas and oil.
  ''' </summary>
  Private Structure RatesAtSingleDate
    Public GasRate As Double
    Public OilRate As Double
    Public WaterRate As Double
    ''' <summary>
    ''' Double division: an oil rate of 0 gives Infinity, or NaN when the gas rate is also 0.
    ''' </summary>
    Public ReadOnly Property GOR As Double
      Get
        Return Me.GasRate / Me.OilRate
      End Get
    End Property

    ''' <summary>
    ''' Water fraction of the liquid rate. Zero oil with some water gives 1, and zero for both gives
    ''' NaN.
    ''' </summary>
    Public ReadOnly Property BSW As Double
      Get
        Return Me.WaterRate / (Me.OilRate + Me.WaterRate)
      End Get
    End Property
    Public GasRateToSales As Double
    Public GasRateToFlare As Double
    Public GasRateToOwnUse As Double
    Public GasRateToDomestic As Double
    Public Sub Add(RatesToAdd As RatesAtSingleDate, Coefficient As Double)
      With RatesToAdd
        Me.GasRate += Coefficient * RatesToAdd.GasRate
        Me.OilRate += Coefficient * RatesToAdd.OilRate
        Me.WaterRate += Coefficient * RatesToAdd.WaterRate
        Me.GasRateToSales += Coefficient * RatesToAdd.GasRateToSales
        Me.GasRateToFlare += Coefficient * RatesToAdd.GasRateToFlare
        Me.GasRateToOwnUse += Coefficient * RatesToAdd.GasRateToOwnUse
        Me.GasRateToDomestic += Coefficient * RatesToAdd.GasRateToDomestic
      End With
    End Sub
  End Structure
  ''' <summary>
  ''' Cumulative totals at one date; all three stay zero when the profile is missing or has no data.
  ''' </summary>
  Private Structure CumulativesAtSingleDate
    Public GasCum As Double
    Public OilCum As Double
    Public WaterCum As Double
  End Structure


End Class
