' Creates a database run whose profiles are the entity-by-entity difference between two forecast
' definitions, the minuend and the subtrahend, within one model. WriteRunInformationToDatabase
' must be called first, because it creates the RunId that every profile row written afterwards is
' tagged with. CalculateAndWriteProfilesToDatabaseForMeAndMyIncrementalSalesForecasts writes the
' main difference. When both forecasts are roll-ups, it also builds, runs and deletes a temporary
' DifferenceForecast for each sales entity, so that increment profiles get their own difference
' runs. Enabled and the name properties tie this entity's state to the two forecasts it
' references.
Imports FutureUtilities

Public Class DifferenceForecast
    Inherits EntityInModel 'Public Class DifferenceForecast

    Private m_MinuendForecast As ForecastDefinition
    Private m_SubtrahendForecast As ForecastDefinition
    Private m_Enabled As Boolean
    Private m_RunId As String
    ''' <summary>
    ''' Set to True on the temporary per-sales-entity instances at creation, and cleared at the end
    ''' of CalculateAndWriteProfilesToDatabaseForMeAndMyIncrementalSalesForecasts, but only when
    ''' that method finishes without throwing.
    ''' </summary>
    Friend AwaitingCompletionOfCalculations As Boolean = False

#Region "CONSTRUCTOR AND RELATED CODE"
    ''' <summary>
    ''' Both constructors turn on the automatic schema and automatic CopyTo behaviour of the base
    ''' class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub

    ''' <summary>
    ''' The model's DifferenceForecasts list is the collection the base class works with, and
    ''' IndexOf reorders this same list.
    ''' </summary>
    Friend Overrides ReadOnly Property CollectionOfParentModel() As System.Collections.IList
        Get
            Return ParentModel.DifferenceForecasts
        End Get
    End Property

    ''' <summary>
    ''' Both forecasts must be assigned, since the two IsRollup reads are made on them directly, and
    ''' the non-short-circuit And evaluates both sides.
    ''' </summary>
    Friend ReadOnly Property IsWithIncrementalSales As Boolean
        Get
            If MinuendForecast.IsRollup And SubtrahendForecast.IsRollup Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Stays empty until WriteRunInformationToDatabase assigns a new GUID string.
    ''' </summary>
    Public ReadOnly Property RunId As String
        Get
            Return m_RunId
        End Get
    End Property
    Public Property MinuendForecast As ForecastDefinition
        Get
            Return m_MinuendForecast
        End Get
        Set(value As ForecastDefinition)
            m_MinuendForecast = value
        End Set
    End Property
    Public Property SubtrahendForecast As ForecastDefinition
        Get
            Return m_SubtrahendForecast
        End Get
        Set(value As ForecastDefinition)
            m_SubtrahendForecast = value
        End Set
    End Property

    Public Overrides ReadOnly Property HasScenarioProperties As Boolean
        Get
            Return False
        End Get
    End Property

    Public Sub New(ByVal Parent_Model As Model, ByVal CalculationName As String)
        MyBase.New(Parent_Model, CalculationName)
        m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub

    ''' <summary>
    ''' Clears only the two forecast references held by this entity, leaving the forecasts
    ''' themselves untouched.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
        m_MinuendForecast = Nothing
        m_SubtrahendForecast = Nothing
    End Sub

    ''' <summary>
    ''' Returns "" when no forecast is set. The setter replaces the reference with whatever the
    ''' model's lookup returns for that name.
    ''' </summary>
    Public Property MinuendForecastName() As String
        Get
            If m_MinuendForecast IsNot Nothing Then
                Return m_MinuendForecast.Name
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            MinuendForecast = ParentModel.ForecastFoundFromName(value)
        End Set
    End Property

    Public Property SubtrahendForecastName() As String
        Get
            If m_SubtrahendForecast IsNot Nothing Then
                Return m_SubtrahendForecast.Name
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            SubtrahendForecast = ParentModel.ForecastFoundFromName(value)
        End Set
    End Property

    ''' <summary>
    ''' When both forecasts are set, the result is True only if this entity and both forecasts are
    ''' enabled; for example, m_Enabled True with a disabled subtrahend gives False. With either
    ''' forecast missing, only m_Enabled is returned. Setting True also enables whichever forecasts
    ''' exist, but setting False clears only this entity's own flag.
    ''' </summary>
    Public Property Enabled As Boolean
        Get
            If SubtrahendForecast IsNot Nothing And MinuendForecast IsNot Nothing Then
                If m_Enabled And SubtrahendForecast.Enabled And MinuendForecast.Enabled Then
                    Return True
                End If
                Return False
            Else
                Return m_Enabled
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                m_Enabled = True
                If SubtrahendForecast IsNot Nothing Then SubtrahendForecast.Enabled = True
                If MinuendForecast IsNot Nothing Then MinuendForecast.Enabled = True
            Else
                m_Enabled = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter checks the range against the count before removing, so in a list of 3, setting 2
    ''' removes this item and then inserts it at index 2, the end. Values outside 0 to Count-1 are
    ''' ignored.
    ''' </summary>
    Public Property IndexOf As Integer
        Get
            Return ParentModel.DifferenceForecasts.IndexOf(Me)
        End Get
        Set(ByVal value As Integer)
            With ParentModel.DifferenceForecasts
                If value >= 0 AndAlso value < .Count Then
                    .Remove(Me)
                    .Insert(value, Me)
                End If
            End With
        End Set
    End Property



    Friend Sub WriteRunInformationToDatabase()

        ' A fresh GUID is generated on every call, so calling this method again inserts another
        ' Runs row under a new RunId.
        m_RunId = Guid.NewGuid.ToString
        Dim SqlString As New SqlInsertion(ParentModel.Database) With {.TableName = "Runs"}
        SqlString.AddField("CaseName", Name, FutureDataType.ftString)
        SqlString.AddField("ParentRun", ParentModel.ID, FutureDataType.ftString)
        SqlString.AddField("Run", RunId, FutureDataType.ftString)
        SqlString.AddField("RunName", ParentModel.Name & "_" & Name, FutureDataType.ftString)
        SqlString.AddField("FolderID", ParentModel.FolderID, FutureDataType.ftdouble)
        SqlString.AddField("Description", Remarks.ToString, FutureDataType.ftMemo)
        SqlString.AddField("DBformat", FUTUREDatabase.DBformat, FutureDataType.ftInteger)
        SqlString.AddField("StartDate", ParentModel.StartDate, FutureDataType.ftDate)
        SqlString.AddField("EndDate", ParentModel.EndDate, FutureDataType.ftDate)
        SqlString.AddField("RunUnits", ParentModel.Units, FutureDataType.ftString)
        SqlString.AddField("CurrencyString", ParentModel.CurrencyString, FutureDataType.ftString)
        SqlString.AddField("CurrentCopy_DateCreated", ParentModel.DateCreated, FutureDataType.ftDate)
        SqlString.AddField("DateOfComputation", ParentModel.DateOfLastComputation, FutureDataType.ftDate)
        ' Both write-complete dates are inserted as 1900-01-01.
        ' CalculateAndWriteProfilesToDatabase later calls
        ' DatabaseRun.SubmitProfilesWriteCompleteCommand for the same RunId.
        SqlString.AddField("DatePropsWriteComplete", New Date(1900, 1, 1), FutureDataType.ftDate)
        SqlString.AddField("DateProfilesWriteComplete", New Date(1900, 1, 1), FutureDataType.ftDate)
        SqlString.AddField("Author", FUTUREApplication.Instance.UserName, FutureDataType.ftString)
        SqlString.AddField("FutureVersion", FUTUREApplication.Instance.VersionString, FutureDataType.ftString)
        SqlString.AddField("UseCompressedProfiles", ParentModel.UseCompressedProfiles, FutureDataType.ftBoolean)
        SqlString.AddField("RunType", "Forecast", FutureDataType.ftString)
        SqlString.AddField("UdfName", ParentModel.UdfName, FutureDataType.ftString)
        SqlString.AddField("UdfType", ParentModel.UdfType.ToString, FutureDataType.ftString)
        SqlString.AddField("UdfFieldToMetricFactor", ParentModel.UdfFieldToMetricFactor, FutureDataType.ftdouble)
        ' Inserts the one Runs row straight away, before any profile rows reference its RunId.
        SqlString.SubmitSingleRecordImmediately()

    End Sub


#End Region 'CONSTRUCTOR AND RELATED CODE

    ''' <summary>
    ''' Requires both forecasts to have a ForecastRun and RunId to be set already. The main
    ''' difference is written first, and the per-sales-entity increment runs follow.
    ''' </summary>
    Friend Sub CalculateAndWriteProfilesToDatabaseForMeAndMyIncrementalSalesForecasts()
        Dim MinuendForecastRun As ForecastRun = MinuendForecast.ForecastRun
        Dim SubtrahendForecastRun As ForecastRun = SubtrahendForecast.ForecastRun
        Me.CalculateAndWriteProfilesToDatabase(MinuendForecast.ForecastRun, SubtrahendForecast.ForecastRun)

        ' Increment differences are produced only when both sides are roll-ups, matching
        ' IsWithIncrementalSales.
        If MinuendForecastRun.ForecastDefinition.IsRollup And SubtrahendForecastRun.ForecastDefinition.IsRollup Then
            Dim SubtrahendIncrementalSalesForecast As ForecastOfIncrementalSales
            For Each MinuendIncrementalSalesForecast As ForecastOfIncrementalSales In MinuendForecastRun.SalesIncrementForecasts
                Dim SalesEntityName As String = MinuendIncrementalSalesForecast.SalesEntityInRollUp.Name
                SubtrahendIncrementalSalesForecast = Nothing
                ' Pairs increment forecasts by sales entity name, and the first subtrahend match
                ' wins.
                For Each MySubtrahendIncrementalSalesForecast As ForecastOfIncrementalSales In SubtrahendForecastRun.SalesIncrementForecasts
                    If MySubtrahendIncrementalSalesForecast.SalesEntityInRollUp.Name = SalesEntityName Then SubtrahendIncrementalSalesForecast = MySubtrahendIncrementalSalesForecast : Exit For
                Next
                ' A missing match aborts the whole method. Increment runs already written stay
                ' written, and AwaitingCompletionOfCalculations is not cleared.
                If SubtrahendIncrementalSalesForecast Is Nothing Then
                    Throw New FUTUREException("Unable to find '" & SalesEntityName & "_Increment' profiles for roll-up forecast '" & SubtrahendForecast.Name & "'. ")
                Else
                    ' The run name combines this forecast's name and the entity name; for example,
                    ' "Diff" and "North" give "Diff_North_Increment".
                    Dim IncrementDifferenceForecast As DifferenceForecast = New DifferenceForecast(ParentModel, (Me.Name & "_" & SalesEntityName & "_Increment")) With {.AwaitingCompletionOfCalculations = True}
                    IncrementDifferenceForecast.WriteRunInformationToDatabase()
                    IncrementDifferenceForecast.CalculateAndWriteProfilesToDatabase(MinuendIncrementalSalesForecast, SubtrahendIncrementalSalesForecast)
                    ' Set before Delete so the temporary object is deleted without undo handling
                    ' once its run has been written.
                    IncrementDifferenceForecast.OmitUndoWhenDeleting = True
                    IncrementDifferenceForecast.Delete(Nothing)
                End If
            Next
        End If
        AwaitingCompletionOfCalculations = False
    End Sub
    ''' <summary>
    ''' For each minuend entity, the difference profile is the minuend profile times 1.0 plus the
    ''' same-named subtrahend profile times -1.0, over the model's primary step dates. For example,
    ''' oil of 100 minus 30 gives 70. Entities that exist only in the subtrahend run produce no
    ''' profile.
    ''' </summary>
    Private Sub CalculateAndWriteProfilesToDatabase(ByVal MinuendForecastRun As ForecastRun, ByVal SubtrahendForecastRun As ForecastRun)

        Dim AllMinuendEntitiesWithForecastProfile As List(Of EntityInModelWithForecastProfile) = MinuendForecastRun.AllEntityInModelWithForecastProfile
        Dim AllSubtrahendEntitiesWithForecastProfile As List(Of EntityInModelWithForecastProfile) = SubtrahendForecastRun.AllEntityInModelWithForecastProfile

        Dim MinuendForecastProfile As EntityInModelWithForecastProfile
        Dim SubtrahendForecastProfile As EntityInModelWithForecastProfile
        Dim DifferenceProfile As DatabaseProductionProfile
        Dim UpperBound As Integer
        Dim SqlInsertStringObject As SqlInsertStringForProfileArray
        ' The batch insert object exists only for compressed profiles, and the variant that also
        ' carries composition is used when composition is tracked. Otherwise it stays Nothing,
        ' which the check before SubmitGroup relies on.
        If ParentModel.UseCompressedProfiles Then
            If ParentModel.TrackOilAndGasComposition = True Then
                SqlInsertStringObject = New SqlInsertStringForProfileAndCompositionArray(ParentModel.Database)
            Else
                SqlInsertStringObject = New SqlInsertStringForProfileArray(ParentModel.Database)
            End If
        End If

        For Each MinuendForecastProfile In AllMinuendEntitiesWithForecastProfile
            Try
                ' Entities that take their profiles from the sum of their wells are skipped.
                If MinuendForecastProfile.UsesSumOfWellsForProfiles = True Then Continue For
                ' When no entity with this name exists in the subtrahend run, the difference
                ' equals the minuend profile alone.
                SubtrahendForecastProfile = SubtrahendForecastRun.EntityWithProfileFoundFromName(MinuendForecastProfile.Name)

                UpperBound = ParentModel.TimeSteps.DatesOfAllPrimarySteps.GetUpperBound(0)
                ' create a profile arrays
                DifferenceProfile = New DatabaseProductionProfile
                DifferenceProfile.EntityName = MinuendForecastProfile.Name
                ' Arrays are sized from the upper bound of the model's primary step dates, which
                ' are then assigned as the profile's dates.
                DifferenceProfile.ReDimArrays(UpperBound, False)

                DifferenceProfile.DatesArray = ParentModel.TimeSteps.DatesOfAllPrimarySteps

                If SubtrahendForecastProfile IsNot Nothing Then
                    ' Rates come from cumulatives only if both source profiles compute them that
                    ' way.
                    DifferenceProfile.RatesCalculatedFromCumulatives = (MinuendForecastProfile.ReportingProfile.RatesCalculatedFromCumulatives And SubtrahendForecastProfile.ReportingProfile.RatesCalculatedFromCumulatives)
                Else
                    DifferenceProfile.RatesCalculatedFromCumulatives = MinuendForecastProfile.ReportingProfile.RatesCalculatedFromCumulatives
                End If
                DifferenceProfile.AddAnotherProfileToMe(MinuendForecastProfile.ReportingProfile, 1.0#)
                If SubtrahendForecastProfile IsNot Nothing Then DifferenceProfile.AddAnotherProfileToMe(SubtrahendForecastProfile.ReportingProfile, -1.0#)
                ' With compression, rows accumulate in the shared batch and are submitted once
                ' after the loop. Without it, each entity is written directly with timestep
                ' merging.
                If ParentModel.UseCompressedProfiles Then
                    ' write profile arrays
                    DifferenceProfile.WriteArraysToDatabase(RunId, SqlInsertStringObject)
                Else
                    DifferenceProfile.WriteToCumulativesAndPressuresTableWithTimestepMerging(ParentModel.Database, RunId, 0.0#)
                End If
                DifferenceProfile.Delete()
            Catch ex As Exception
                Dim Entry As New LogEntry
                ' When the failing entity is not available, the log entry is attached to the run
                ' instead of an entity.
                If MinuendForecastProfile IsNot Nothing Then
                    Entry.AboutEntity = MinuendForecastProfile
                    Entry.TextOfEntry = "Problem encountered with Difference Forecast '" & Me.Name & "' when calculating profile for entity '" & MinuendForecastProfile.Name & "'. "
                Else
                    Entry.AboutRun = MinuendForecastRun
                    Entry.TextOfEntry = "Problem (Entity = Nothing) encountered with Difference Forecast '" & Me.Name & "'. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. "
                End If
                Entry.EntryType = LogEntryTypes.Calculation_Warning
                Entry.WriteAndClear()
                Entry = Nothing
            End Try

        Next

        ' Submits the batched compressed rows once, after every entity has been processed.
        If SqlInsertStringObject IsNot Nothing Then SqlInsertStringObject.SubmitGroup()
        ' Called after the loop even when some entities only logged warnings.
        DatabaseRun.SubmitProfilesWriteCompleteCommand(ParentModel.Database, RunId)
    End Sub

End Class 'DifferenceForecast
