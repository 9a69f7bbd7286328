' Imports production data from a loaded source table into profiles, saves them as a new database
' run for each target scenario, and points matching wells' production models at that run.
' ProcessData first converts cumulative-versus-rate tables into dated tables, names the columns
' and reads the rows into DBProfiles, which every scenario in the loop then reuses. For each
' scenario, SaveDBProfilesToNewSpectre must run before AssignDBProfilesToWells, because saving
' sets each profile's ParentRun, whose long name the wells are then linked to. A second class
' reads well categorisations from the columns of a table.
Imports System.IO
''' <summary>
''' Represents the process of automatically importing production profiles into a model.
''' </summary>
Public Class AutoImportProductionData
    Inherits AutoImportItem

    ''' <summary>
    ''' Type of production data held in the source table.
    ''' </summary>
    Public Enum DataTypeOption
        CumulativeVsDate = 0
        ProductionInPeriod = 1
        RatePerCalendarDay = 2
        ''' <summary>
        ''' The two cumulative-versus-rate options are converted in ProcessData before reading, and
        ''' ProdDataType reads them, like CumulativeVsDate, as Cumulative.
        ''' </summary>
        OilCumulativeVsRate = 3
        GasCumulativeVsRate = 4
    End Enum
    Public Sub New()
    End Sub
        ''' <summary>
        ''' Type of production data to be imported.
        ''' </summary>
        Public Property TypeOfData As DataTypeOption
        ''' <summary>
        ''' Whether values of rates that are less than zero are allowed.
        ''' </summary>
        Public Property IsNegativeRateAllowed As Boolean = False
        ''' <summary>
        ''' Units for production data is metric.
        ''' </summary>
        Public Property IsMetric As Boolean = False
        ''' <summary>
        ''' Minimum number of days to include for any time step.
        ''' </summary>
        Public Property MinimumDaysInTimeStep As Double = 0
        ''' <summary>
        ''' Column to use for look up in data file.
        ''' </summary>
        Public Property LookUpVariable As TableIndexVariables = TableIndexVariables.ftOil
        ''' <summary>
        ''' Suffix used in naming the run being output to database with the production profiles.
        ''' </summary>
        Public Property TrendFileSuffix As String

        ''' <summary>
        ''' When not blank, this name is used as is for every target scenario, so each scenario's
        ''' run gets the same long name.
        ''' </summary>
        Public Property TrendFileLongName As String

        ''' <summary>
        ''' Without an explicit long name, the name is built from the model, for example folder
        ''' "Wells", model "Field", scenario "Base" and suffix "Trend" give
        ''' "Wells\Field_Base_Trend".
        ''' </summary>
        Private Function TargetDBItemLongName(targetScenarioName As String) As String
            If Not String.IsNullOrWhiteSpace(TrendFileLongName) Then
                Return TrendFileLongName
            ElseIf ModelToApplyTo IsNot Nothing Then
                Return $"{ModelToApplyTo.FolderPath}\{ModelToApplyTo.Name}_{targetScenarioName}_{TrendFileSuffix}"
            Else
                ' Neither an explicit name nor a model is available, so the run name is empty.
                Return String.Empty
            End If
        End Function

        ''' <summary>
        ''' Production profiles to be written to the database.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore>
        Public Property DBProfiles As New List(Of DatabaseProductionProfile)

        ''' <summary>
        ''' Only ProductionInPeriod and RatePerCalendarDay have their own reader types; every other
        ''' option falls to Cumulative.
        ''' </summary>
        Private ReadOnly Property ProdDataType As ProductionDataTypes
            Get
                Select Case TypeOfData
                    Case DataTypeOption.ProductionInPeriod
                        Return ProductionDataTypes.ProductionInTimePeriod
                    Case DataTypeOption.RatePerCalendarDay
                        Return ProductionDataTypes.RatePerCalendarDay
                    Case Else
                        Return ProductionDataTypes.Cumulative
                End Select
            End Get
        End Property

        Protected Overrides Sub ProcessData()
            If TypeOfData = DataTypeOption.GasCumulativeVsRate Then
                ' The converted table is anchored on day 1 of the current month, whatever today's
                ' day is.
                Dim currentMonth As New Date(Date.Today.Year, Date.Today.Month, 1)
                m_sourceDT = LoadProductionDataUtilities.CreateDataTableFromGasCumRateTable(m_sourceDT, currentMonth)
            ElseIf TypeOfData = DataTypeOption.OilCumulativeVsRate Then
                Dim currentMonth As New Date(Date.Today.Year, Date.Today.Month, 1)
                m_sourceDT = LoadProductionDataUtilities.CreateDataTableFromOilCumRateTable(m_sourceDT, currentMonth)
            End If
            ' Names are assigned after any conversion, so converted and raw tables reach the
            ' reader with the same naming.
            LoadProductionDataUtilities.AssignColumnNames(m_sourceDT)
            DBProfiles.Clear() 'in case this is not the first run
            LoadProductionDataUtilities.ReadDataTableIntoProfiles(m_sourceDT, DBProfiles, ProdDataType, IsMetric, IsNegativeRateAllowed, SourceFileAddress)

            For Each targetScenario In GetScenariosToApplyTo()
                Dim newDBProfileSet = SaveDBProfilesToNewSpectre(targetScenario.ScenarioName)
                AssignDBProfilesToWells(targetScenario)
                ' Tracks whether this run's write has already been waited for, so the wait happens
                ' once, and only if an open model shares the run's database.
                Dim pausedSpectre As Boolean = False
                For Each targetModel In FUTUREApplication.Instance.Models
                    If newDBProfileSet.Database Is targetModel.Database Then
                        If pausedSpectre = False Then
                            ' Waits for the profile write before any model refreshes, so the
                            ' refresh reads the written profiles; models on other databases are
                            ' left untouched.
                            newDBProfileSet.PauseUntilProfilesWriteExecuted()
                            pausedSpectre = True
                        End If
                        targetModel.RefreshDataFromUpdatedSpectre(newDBProfileSet.ID)
                        targetModel.RaiseUserActionCompletedEvent(Me)
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Wells are matched by the profile's entity name within the scenario. A matched well
        ''' switches to a non-adjustable table model that reads this run by long name, with the same
        ''' entity name and the chosen lookup column. An unmatched profile is only logged, and the
        ''' loop continues.
        ''' </summary>
        Private Sub AssignDBProfilesToWells(targetScenario As Scenario)
            For Each dbProfile In DBProfiles
                Dim targetWell = targetScenario.WellPropertiesFoundFromName(dbProfile.EntityName)
                If targetWell IsNot Nothing Then
                    Dim targetPM As ProductionModel = targetWell.ProductionModel
                    targetPM.ProductionModelType = ProductionModel.ProductionModelTypes.Table
                    targetPM.SetIsAdjustable(False, False)
                    targetPM.TableFromProfile.SpecifyRunFromLongName(dbProfile.ParentRun.LongName)
                    targetPM.TableFromProfile.EntityName = dbProfile.EntityName
                    targetPM.TableFromProfile.SetIndexVariable(LookUpVariable)
                Else
                    LogEntry.WriteToLog($"Well '{dbProfile.EntityName}' not found in model '{ModelToApplyTo.Name}' for profile '{dbProfile.ParentRun.LongName}'.",
                                        False, Nothing, LogEntryTypes.Input_Error)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Creates a compressed run in the model's database and writes every profile to it with
        ''' time-step merging. It totals the values saved and sets the run's start and end to cover
        ''' all profiles, then marks the write complete.
        ''' </summary>
        Private Function SaveDBProfilesToNewSpectre(targetScenarioName As String) As DatabaseRun
            Dim newDBProfileSet As New DatabaseRun(ModelToApplyTo.Database, TargetDBItemLongName(targetScenarioName))
            newDBProfileSet.SetRunTypetoSpectre()
            newDBProfileSet.UseCompressedProfiles = True
            Dim minimumDaysForStep = Utilities.CDbl_Bounded(MinimumDaysInTimeStep, 0)
            Dim CountOfDBValuesSaved As Integer
            ' Starting at the extreme values lets the first profile replace both bounds; with no
            ' profiles, the start stays at MaxValue and the end at MinValue.
            Dim dateOfEarliestData As DateTime = DateTime.MaxValue
            Dim dateOfLatestData = DateTime.MinValue
            For Each dbProfile In DBProfiles
                ' The first and last dates must be refreshed before they are read below.
                dbProfile.UpdateDatesOfFirstAndLastData()
                Dim firstDate = dbProfile.DateOfFirstProductionOrInjectionData
                Dim lastDate = dbProfile.DateOfLastProductionOrInjectionData
                If firstDate < dateOfEarliestData Then dateOfEarliestData = firstDate
                If lastDate > dateOfLatestData Then dateOfLatestData = lastDate
                dbProfile.EnsureNonZeroOperatingDaysWhenOperating()
                ' AssignDBProfilesToWells later reads this ParentRun to link wells to the run by
                ' its long name.
                dbProfile.ParentRun = newDBProfileSet
                CountOfDBValuesSaved += dbProfile.WriteToDatabaseRunWithTimeStepMerging(newDBProfileSet, minimumDaysForStep)
            Next
            newDBProfileSet.SetStartDate(dateOfEarliestData)
            newDBProfileSet.SetEndDate(dateOfLatestData)
            Dim commentForSpecheProperties = $"Trend file loaded for {ModelToApplyTo?.Name} on {Now.ToFUTUREStoredDateAndTimeFormat()}"
            newDBProfileSet.WriteSpectrePropertiesToDB(commentForSpecheProperties, SourceQueryOrRange)
            newDBProfileSet.UpdateSizeOfSpectreOrForecastToDB(CountOfDBValuesSaved)
            ' Submitted last, after the dates, properties and size, so that ProcessData's pause
            ' waits for the whole write.
            newDBProfileSet.SubmitProfilesWriteCompleteCommand()
            Return newDBProfileSet
        End Function

    End Class

    ''' <summary>
    ''' Represents the process of automatically importing categories into wells from a table in Excel.
    ''' </summary>
    Public Class AutoImportWellCategories
    Inherits AutoImportItem

    ''' <summary>
    ''' Column 0 holds well names, and each later column is one categorisation named by its header,
    ''' with cells giving category names.
    ''' </summary>
    Protected Overrides Sub ProcessData()

        For iCol = 1 To m_sourceDT.Columns.Count - 1
            'Make a categorisation if the target categorisation name does not exist, and set its properties
            Dim categorisationName = m_sourceDT.Columns(iCol).ColumnName
            ' An existing categorisation that applies to another type stops the import with an
            ' exception; a missing one is created for wells and shown in the approval manager.
            Dim selectedCategorisation = ModelToApplyTo.CategorisationFoundFromName(categorisationName, False)
            If selectedCategorisation Is Nothing Then
                selectedCategorisation = New Categorisation(ModelToApplyTo, categorisationName) With {
                                .AppliesToType = GetType(Well),
                                .IsInApprovalManager = True}
            ElseIf selectedCategorisation.AppliesToType IsNot GetType(Well) Then
                Throw New FUTUREException($"Categorisation '{categorisationName}' applies to {selectedCategorisation.AppliesToType.Name}s not Wells.")
            End If

            ' ReadCategoryCells
            For Each row As DataRow In m_sourceDT.Rows
                ' DBNull cells become empty strings, and rows whose well is not found are skipped
                ' without logging.
                Dim nameOfWell = Utilities.RemoveDBNullsFromString(row(0), "")
                Dim selectedWell = ModelToApplyTo.WellSegmentFoundFromName(nameOfWell, False)
                If selectedWell IsNot Nothing Then
                    Dim nameOfCategory = Utilities.RemoveDBNullsFromString(row(iCol), "")
                    Dim selectedCategory = selectedCategorisation.CategoryFoundFromName(nameOfCategory)
                    ' A category is created on first use and adds itself to the categorisation's
                    ' Categories, so later rows with the same name find it; an empty cell yields a
                    ' category with an empty name.
                    If selectedCategory Is Nothing Then
                        selectedCategory = New Category(selectedCategorisation, nameOfCategory)
                    End If
                    selectedWell.SetCategory(selectedCategory)
                End If
            Next
        Next

    End Sub

End Class
