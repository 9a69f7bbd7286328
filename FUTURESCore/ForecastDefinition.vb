Imports System.Threading

''' <summary>
''' A FORECAST - what we have been calling a calculation case for many versions. This case may forecast a single
'''well or a group of wells for an asset with a scenario run investment case for projects on that asset.
''' </summary>
''' <remarks></remarks>
Public Class ForecastDefinition
    Inherits EntityInModel
    Implements IForecastCalculation


    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Initial setup of the Roll-up definitions - and also checking whether wells have been included in the tranches of
    ''' the Roll-ups properly, i.e. that if they are not included in the BaseCase (not rolled-up) case, and are
    ''' included in the Roll-up case (the Roll-up lies on top of the base case, which implicitly is assumed to be added, 
    ''' and each Roll-up case is the sum of an underlying Roll-up i.e. cumulative Roll-ups starting with the most inferior case first),
    ''' then it must also be included in the more inferior Roll-up cases (the check here is to make sure that wells are not
    ''' included in superior, stacked-up level cases, but not in the more inferior cases).
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Friend Sub VerifyRollupSetup()
        ' This stays True only while no well in this tranche is new compared to the base forecast.
        ' It turns False at the first well that is included here but not in the base, or at the
        ' first included well when there is no base. If it is still True after the loops, the
        ' tranche adds nothing and an error is raised.
        Dim WellsAddedIfDontCheckForEmpty As Boolean = True

        For Each Res As Reservoir In ParentModel.Reservoirs
            For Each Wll As Well In Res.WellSegments
                'below requires more indentation but easier to understand
                If Wll.IsIncludedInSpecifiedForecast(Me) Then 'something is added by this roll-up tranche
                    If WellsAddedIfDontCheckForEmpty Then
                        If m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING Is Nothing OrElse Not Wll.IsIncludedInSpecifiedForecast(m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING) Then
                            WellsAddedIfDontCheckForEmpty = False
                        End If
                    End If
                Else 'nothing is added by this tranche - check that this is correct
                    ' A well left out of this forecast must also be left out of the base. Each
                    ' roll-up level must contain every well of the level below it, so this throws
                    ' at the first well that breaks the rule, before the empty-tranche check is
                    ' reached.
                    If Not m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING Is Nothing Then
                        If Wll.IsIncludedInSpecifiedForecast(m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING) Then
                            Throw New ApplicationException(Name & " forecast roll-up incorrectly defined because Well '" &
                                                           Wll.Name & "' was included in the lower Forecast '" & m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING.Name &
                                                           "' but was excluded from the higher Forecast '" & Name & "'")
                        End If
                    End If
                End If
            Next
        Next
        '        NOTHING ADDED FOR IT - JUST THROW AN ERROR ASKING USER TO CHECK IF THE WELLS COMPRISING IT ARE CORRECT
        If WellsAddedIfDontCheckForEmpty Then
            Throw New ApplicationException(Name & " forecast roll-up incorrectly defined because there are no new Wells in the tranche. If the tranche consists only of facility projects, please create a suitable pseudo-well.")
        End If

    End Sub

#Region "StochasticProperties"



    ''' <summary>
    ''' Sum of probabilities that will be calculated from underlying Facility, Well and Project/Well Group stochastic durations
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>To speed up stochastics, and enable MC simulation, in development and used for stochastics in the VB .NET version only - not in the VBA version</remarks>
    Public Property DurationsSumProbability() As Double
        Get
            Return m_DurationsSumProbability
        End Get
        Set(ByVal Value As Double)
            ' A NaN value gets through both comparisons unchanged, because comparisons with NaN
            ' are false. NaN is the "not stochastic" marker tested by IsUsingStochasticDurations.
            ' Other values are clamped, e.g. 1.3 becomes 1 and -0.2 becomes 0.
            If Value < 0 Then Value = 0
            If Value > 1 Then Value = 1
            m_DurationsSumProbability = Value
        End Set
    End Property

    ''' <summary>
    ''' Sum of probabilities that will be calculated from underlying Facility, Well and Project/Well Group stochastic reserves
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>To speed up stochastics, and enable MC simulation, in development and used for stochastics in the VB .NET version only - not in the VBA version</remarks>
    Public Property ReservesSumProbability() As Double
        Get
            Return m_ReservesSumProbability
        End Get
        Set(ByVal Value As Double)
            ' Clamped to the range 0 to 1 as for durations. NaN passes through unchanged and means
            ' reserves are not stochastic.
            If Value < 0 Then Value = 0
            If Value > 1 Then Value = 1
            m_ReservesSumProbability = Value
        End Set
    End Property

    ''' <summary>
    ''' Sum of probabilities that will be calculated from underlying Facility, Well and Project/Well Group stochastic rates
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>To speed up stochastics, and enable MC simulation, in development and used for stochastics in the VB .NET version only - not in the VBA version</remarks>
    Public Property RatesSumProbability() As Double
        Get
            Return m_RatesSumProbability
        End Get
        Set(ByVal Value As Double)
            ' Clamped to the range 0 to 1 as for durations. NaN passes through unchanged and means
            ' rates are not stochastic.
            If Value < 0 Then Value = 0
            If Value > 1 Then Value = 1
            m_RatesSumProbability = Value
        End Set
    End Property

    Friend Overrides ReadOnly Property CollectionOfParentModel() As System.Collections.IList
        Get
            Return ParentModel.ForecastDefinitions
        End Get
    End Property

    Friend ReadOnly Property InputProfilesGenerated() As List(Of DatabaseProductionProfile)
        Get
            Return m_InputProfilesGenerated
        End Get
    End Property

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "CalculationCase"
    End Function

    Friend Overrides Function DatabaseTableName() As String
        Return "Cases"
    End Function

    ''' <summary>
    ''' Return results of latest forecast run
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ForecastRun() As ForecastRun
        Get
            Return m_ForecastRun
        End Get
    End Property


    ''' <summary>
    ''' The result includes disabled variants. It is a new list, so callers may delete items while
    ''' looping over it.
    ''' </summary>
    Public Function GetVariantForecastDefinitions() As List(Of ForecastDefinition)
        Dim VariantFCs As New List(Of ForecastDefinition)


        For Each FC As ForecastDefinition In ParentModel.ForecastDefinitions
            If ReferenceEquals(FC.ParentStandardForecastDefinition, Me) Then
                VariantFCs.Add(FC)
            End If
        Next

        Return VariantFCs

    End Function

    ''' <summary>
    ''' Get/set forecast that this one is a Variant of (if there is one)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ParentStandardForecastDefinition() As ForecastDefinition
        Get
            Return m_ParentStandardForecastDefinition
        End Get
        Set(ByVal value As ForecastDefinition)
            If Not ReferenceEquals(value, m_ParentStandardForecastDefinition) Then


                If Not value Is Nothing Then
                    If IsRollup Then Throw New ApplicationException(Name & " - cannot be set to be a Variant Forecast, since it is a Roll-up of other Standard Forecasts")
                    If IsStandardOrRollupWithVariants Then Throw New ApplicationException(Name & " - cannot be set to be a Variant Forecast, since it has its own Variant forecasts")
                    If value.IsVariant Then Throw New ApplicationException(value.Name & " is a Variant Forecast and so " & Name & " cannot be set to a Variant of it")
                End If



                m_ParentStandardForecastDefinition = value

            End If
        End Set
    End Property

    ''' <summary>
    '''Is this forecast a Roll-up of other forecasts?
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsRollup() As Boolean
        Get
            Return m_IsRollup
        End Get
        Set(ByVal value As Boolean)
            If value Then
                ' A variant can never become a roll-up. Clearing the flag is always allowed.
                If IsVariant Then Throw New ApplicationException(Name & " is a Variant Forecast and so cannot be set to be a roll-up of other (Standard) Forecasts.")
                m_IsRollup = True
            Else
                m_IsRollup = False
            End If


        End Set
    End Property

    Public ReadOnly Property ParentRollupForecastDefinitionIfEnabled() As ForecastDefinition
        Get

            Dim ParentRollup As ForecastDefinition = ParentRollupForecastDefinition
            If Not ParentRollup Is Nothing Then
                ' A disabled roll-up parent is reported as no parent at all.
                If ParentRollup.Enabled Then
                    Return ParentRollup
                Else
                    Return Nothing
                End If
            End If

            Return ParentRollup

        End Get
    End Property

    Public ReadOnly Property ParentRollupForecastDefinition() As ForecastDefinition
        Get
            Dim PossibleParent As ForecastDefinition = Nothing

            ' Only standard forecasts have a roll-up parent. The parent is the last roll-up placed
            ' before this forecast in model order, so reordering the list changes it. The result
            ' is Nothing when no roll-up precedes this forecast.
            If IsRollup = False And IsVariant = False Then
                For Each FC As ForecastDefinition In ParentModel.ForecastDefinitions
                    If ReferenceEquals(FC, Me) Then Exit For
                    If FC.IsRollup Then
                        PossibleParent = FC
                    End If
                Next
            End If

            Return PossibleParent
        End Get
    End Property

    ''' <summary>
    ''' Get Roll-up Forecast tranche definitions. If this is a Roll-up forecast, simply return the base forecasts that it rolls-up,
    ''' starting with the tranche with the most wells first. If this is a standard forecast, return the higher-level Roll-ups that it
    ''' is included in, starting with the closest Roll-up first e.g. if in this case rolls-up base-cases 1-3, then is in a case that 
    ''' rolls-up cases 1-5, then this tranche is considered the closest Roll-up to this case.
    ''' </summary>
    ''' <returns>Collection of Roll-up forecast tranche definitions, leading from Roll-up to the the base forecasts that it stacks on top of</returns>
    ''' <remarks>This collection does not explicitly define the lowest level tranche definition. Rather, a lower level ForecastDefinition
    ''' is considered to define a "tranche" if it is used for a higher level ForecastDefinition, and is flagged as being necessary to 
    ''' be rolled up for that higher-level ForecastDefinition.</remarks>
    Public Function GetRollupTrancheForecastDefinitions() As List(Of ForecastDefinition)

        ' Only roll-ups have tranches.
        If Not IsRollup Then Throw New ApplicationException("Only Roll-up Forecasts have Tranche Forecasts (these are lower Standard Forecasts that are to be rolled up for Project scaling)." &
                                                            "Please contact Support - tel +00 00 0000 0000 or email support@vendor.example. ")

        Dim FoundRef As Boolean = False
        ' Tranches are the forecasts that follow this roll-up in model order, up to the next
        ' roll-up. Disabled forecasts and variants are skipped.
        Dim TrancheDefs As New List(Of ForecastDefinition)
        Dim AddedTranche As Boolean
        For Each FC As ForecastDefinition In ParentModel.ForecastDefinitions
            If FoundRef Then
                If FC.IsRollup = True Then
                    Exit For
                End If
                'this is a tranche if it is enabled and is not a variant forecast
                If FC.Enabled = True And FC.IsVariant = False Then
                    'arrange so that tranche with most wells is first
                    Dim WellCount As Integer = FC.ProjectGroups.Count + FC.UngroupedProjects.Count
                    AddedTranche = False

                    ' Each new tranche is inserted ahead of the first one with a larger count, so
                    ' the list ends up in ascending order and ties keep model order. For example,
                    ' counts of 3, 1, 2 in model order give 1, 2, 3. The count is project groups
                    ' plus ungrouped projects, not wells.
                    For TrancheOrdering As Integer = 0 To TrancheDefs.Count - 1
                        If WellCount < TrancheDefs(TrancheOrdering).ProjectGroups.Count + TrancheDefs(TrancheOrdering).UngroupedProjects.Count Then
                            TrancheDefs.Insert(TrancheOrdering, FC)
                            AddedTranche = True
                            Exit For
                        End If
                    Next


                    If Not AddedTranche Then
                        TrancheDefs.Add(FC)
                    End If
                End If


            Else
                If ReferenceEquals(FC, Me) Then
                    FoundRef = True

                End If
            End If
        Next

        Return TrancheDefs

    End Function

    ''' <summary>
    ''' Flag if this is a Variant of another Standard forecast
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>If it is a variant, the Variant case is expected to replace wells of another Standard case, to test alternative development scenarios</remarks>
    Public ReadOnly Property IsVariant() As Boolean
        Get
            If ParentStandardForecastDefinition IsNot Nothing Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Flag if this is a Variant forecast AND will have sales revenue associated with it (when variant sales flag is set)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsVariantWithSales() As Boolean
        Get
            ' A variant has sales only when its parent is a roll-up and the model's variant sales
            ' flag is set.
            If IsVariant AndAlso (ParentStandardForecastDefinition.IsRollup And ParentModel.VariantSalesFlag) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Determine if this is a roll-up (parent) forecast definition with sub-level variant forecast definitions
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsStandardOrRollupWithEnabledVariants() As Boolean
        Get
            If IsVariant Then
                Return False
            Else
                For Each FC As ForecastDefinition In ParentModel.ForecastDefinitions
                    ' Only enabled variants count here. IsStandardOrRollupWithVariants counts all
                    ' variants.
                    If FC.Enabled And ReferenceEquals(FC.ParentStandardForecastDefinition, Me) Then Return True
                Next
            End If

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Determine if this is a roll-up (parent) forecast definition with sub-level variant forecast definitions
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsStandardOrRollupWithVariants() As Boolean
        Get
            If IsVariant Then
                Return False
            Else
                For Each FC As ForecastDefinition In ParentModel.ForecastDefinitions
                    If ReferenceEquals(FC.ParentStandardForecastDefinition, Me) Then Return True
                Next
            End If

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Find out if this case uses stochastic durations. (Project durations need to be stochastic
    ''' in the scenario run for this case)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsUsingStochasticDurations() As Boolean
        Get
            ' The And here does not short-circuit, so ScenarioRun is always evaluated. This
            ' property therefore throws when no scenario is set, even if the sum probability is
            ' NaN. Both values must be non-NaN for the case to count as stochastic.
            If Not Double.IsNaN(DurationsSumProbability) And Not Double.IsNaN(ScenarioRun.DurationsProbability) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Find out if this case uses stochastic rates. (Project rates need to be stochastic
    ''' in the scenario run for this case)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsUsingStochasticRates() As Boolean
        Get
            If Not Double.IsNaN(RatesSumProbability) And Not Double.IsNaN(ScenarioRun.RatesProbability) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Find out if this case uses stochastic reserves. (Project reserves need to be stochastic
    ''' in the scenario run for this case)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsUsingStochasticReserves() As Boolean
        Get
            If Not Double.IsNaN(ReservesSumProbability) And Not Double.IsNaN(ScenarioRun.ReservesProbability) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Find out if this case uses any stochastic calculation
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsUsingStochasticCalculations() As Boolean
        Get
            Return IsUsingStochasticDurations Or IsUsingStochasticRates Or IsUsingStochasticReserves
        End Get
    End Property

#End Region

#Region "Calculation"

    ''' <summary>
    ''' Delete any forecast run when: There are no other difference forecasts or variants that 
    ''' depend on it, and when the run is not in a queue to be calculated (including if it is
    ''' done in an aggregate manner, through a series of tracked calculations.)
    ''' </summary>
    ''' <remarks>The results, other than in the reporting database, would not be used in these cases. This should be called
    ''' when a difference or variant forecast becomes disabled (via its property), as well as when a variant forecast is deleted. </remarks>
    Friend Sub DeleteForecastRunIfNotNeeded()
        'If there is a run: delete if not needed in rolling up, variant and differences forecasts
        If ForecastRun IsNot Nothing Then


            Dim DeleteNow As Boolean = False

            'not needed if model calcs cancelled or erred
            If Not (ParentModel.CalculationCancelledByUser Or ParentModel.ErrorEncounteredDuringCalculation) Then
                ' A True value here keeps the run. Only a False value reaches the deletion below.
                ' The run is kept while this case, a difference forecast using it, or an enabled
                ' variant of it still awaits calculation. After a cancellation or an error, none
                ' of these checks apply and the run is always deleted.
                If AwaitingCompletionOfCalculations OrElse AwaitingCompletionOfRollUpCalculations Then
                    DeleteNow = True
                End If
                If Not DeleteNow Then


                    For Each DifForecast As DifferenceForecast In GetDifferenceForecastsThatUseMe()
                        If DifForecast.AwaitingCompletionOfCalculations Then
                            DeleteNow = True
                            Exit For
                        End If
                    Next

                    If Not DeleteNow Then
                        'this happens where sales profile needs to calculated AFTER probability-linked variant's associated wells... 
                        For Each VFC In GetVariantForecastDefinitions()
                            If VFC.Enabled AndAlso VFC.AwaitingCompletionOfCalculations Then
                                DeleteNow = True
                                Exit For
                            End If
                        Next
                    End If

                End If

            End If


            If DeleteNow = False Then
                DeleteForecastRun()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Delete a forecast run if it has been set up
    ''' </summary>
    ''' <remarks>Useful when difference forecasts are de-selected by the user</remarks>
    Friend Sub DeleteForecastRun()
        ' The exchange hands the run to exactly one caller, so concurrent calls cannot delete it
        ' twice. ForecastRun returns Nothing at once, while the deletion itself runs on the thread
        ' pool and is not awaited.
        Dim RunToDelete As ForecastRun = Interlocked.Exchange(m_ForecastRun, Nothing)
        If Not RunToDelete Is Nothing Then
            Task.Run(AddressOf RunToDelete.Delete)
        End If
    End Sub

    ''' <summary>
    ''' If this case is complete, and is linked to difference cases, delete the run if 
    ''' its calculations are complete. This is because public user adds-to-database this (now) will not delete SOME
    ''' needed source profiles until later calculations get completed, and this saves on database-storage 
    ''' </summary>
    ''' <remarks>Relevant to 64-bit DCC (public user) version only, really, but still called in 32-bit version - there, nothing should happen!</remarks>
    Friend Sub DeleteUnneededProfiles()

        If Not ForecastRun Is Nothing Then
            'When a local case is complete, delete input profiles from local 
            'database that have already been input into the 
            'database (and have no further use for further local case calculations)
            Dim DeleteAction As Action = AddressOf ForecastRun.DeleteUnneededProfiles
            Task.Run(DeleteAction)
        End If

    End Sub

    ''' <summary>
    ''' Set up the forecast run from the parent model, if it has not been set up already
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SetUpForecastRunIfNecessary()
        ' An existing run is reused as it is. Setup from the parent model happens only when the
        ' run is first created.
        If m_ForecastRun Is Nothing Then
            m_ForecastRun = New ForecastRun(Me)
            m_ForecastRun.SetupFromParentModel()
        End If
    End Sub


    ''' <summary>
    ''' Set up a model run, labelling and and storing the resulting in the database with ID and Name the 
    ''' same as the forecast case ID/name
    ''' </summary>
    ''' <remarks>This returns the new run for the purposes of API calculations</remarks>
    Public Function API_SetUpForecastRun(RemovePressureStochasticAndIncrementalCalculationsIfNecessary As Boolean) As ForecastRun


        ' The model is initialised before the run is set up, so the run sees the initialised model
        ' state.
        ParentModel.InitialiseForCalculation(RemovePressureStochasticAndIncrementalCalculationsIfNecessary)
        SetUpForecastRunIfNecessary()
        Dim NewID As String
        NewID = m_ForecastRun.ID
        m_ForecastRun.WritePropertiesToDatabase(NewID, m_ForecastRun.Name, ParentModel.FolderID, Nothing)
        ' The folder is refreshed so that the newly written run shows up in its contents.
        ParentModel.Database.DatabaseFolderFromId(ParentModel.FolderID).RequireRefreshOfContents()
        Return m_ForecastRun

    End Function

    ''' <summary>
    ''' Do a forecast calculation directly
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Calculate()


        SetUpForecastRunIfNecessary()

        Dim NewID As String
        NewID = m_ForecastRun.ID
        ' Run properties are written before the calculation starts.
        m_ForecastRun.WritePropertiesToDatabase(NewID, m_ForecastRun.Name, ParentModel.FolderID, Nothing)

        m_ForecastRun.CalculateSingleCase(#1/1/9999#)
        ' Profiles are captured here, before the run may be deleted further down.
        If ForGenerationOfInputProfiles Then
            m_InputProfilesGenerated = m_ForecastRun.GetDatabaseProductionProfilesForAllWells()

        End If
        ' Cleared before the roll-up or delete decision, so checks made by
        ' DeleteForecastRunIfNotNeeded no longer treat this case as pending.
        AwaitingCompletionOfCalculations = False

        ' Roll-ups, tranches within a roll-up and variants with sales keep their run and are
        ' queued for roll-up, unless the user cancelled.
        If (IsRollup Or ForecastRun.IsInRollUp Or IsVariantWithSales) And Not ParentModel.CalculationCancelledByUser Then
            ParentModel.AddForecastToQueueForRollUp(ForecastRun)
        Else

            'this is when a forecast has finished running and its profiles written to database only, 
            'or this is a calc to produce an input profile (when input profiles need to directly drawn from db when running other forecasts), 
            'or when deleting of profiles flagged as unused if this is a stand-alone USEDC forecast
            If (ParentModel.ForecastOutputOption = ForecastOutputOptions.OnlyToDatabase) AndAlso
            (GetEnabledDifferenceForecastsThatUseMe.Count = 0 And
            Not IsStandardOrRollupWithEnabledVariants Or
            ParentModel.CalculationCancelledByUser) Then
                DeleteForecastRun()
            End If


        End If


    End Sub

    ''' <summary>
    ''' Entry point used by the calculation queue.
    ''' </summary>
    Private Sub ExecuteCalculationQueueAction() Implements IForecastCalculation.ExecuteCalculationQueueAction
        Calculate()
    End Sub

    Public Property Enabled() As Boolean
        Get
            Dim FCActuallyEnabled As Boolean = m_Enabled
            ' A variant counts as disabled whenever its parent is disabled. Its own flag is kept
            ' separately, so enabling the parent again restores the variant.
            If FCActuallyEnabled AndAlso
                ParentStandardForecastDefinition IsNot Nothing Then
                If Not ParentStandardForecastDefinition.Enabled Then
                    FCActuallyEnabled = False
                End If
            End If
            Return FCActuallyEnabled
        End Get
        Set(value As Boolean)
            m_Enabled = value
        End Set
    End Property

#End Region

#Region "ModelProperties"

    Public Overrides ReadOnly Property HasScenarioProperties() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Sub New(ByVal ParentRun As Model, ByVal CaseName As String)
        MyBase.New(ParentRun, CaseName)
        'can add lines for run that must be created if need for a new run
        m_ScenarioRun = ParentRun.Scenarios(0)

    End Sub

    ''' <summary>
    ''' Description of the forecast
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Description() As String
        Get

            Return m_Description
        End Get
        Set(ByVal Data As String)

            m_Description = Data
        End Set
    End Property



    ''' <summary>
    ''' Definitions for the project part of a forecast run
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ScenarioRun() As Scenario
        Get
            ' Reading the scenario before one is set throws, instead of returning Nothing.
            If m_ScenarioRun Is Nothing Then
                Throw New ApplicationException("Scenario not found for the Forecast '" & Name & "'")
            End If
            Return m_ScenarioRun
        End Get
        Set(ByVal Data As Scenario)

            m_ScenarioRun = Data
        End Set
    End Property

    Public ReadOnly Property SpreadsheetExports() As System.Collections.ObjectModel.ReadOnlyCollection(Of SpreadsheetExport)
        Get
            Dim ssExportList As New List(Of SpreadsheetExport)
            For Each ssExport As SpreadsheetExport In ParentModel.SpreadsheetExports
                If ReferenceEquals(ssExport.ParentForecast, Me) Then ssExportList.Add(ssExport)
            Next
            Return ssExportList.AsReadOnly

        End Get

    End Property

    ''' <summary>
    ''' Project Groups and associated scenarios to be included in this forecast 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ProjectGroups() As Dictionary(Of ProjectGroup, Scenario)
        Get
            Return m_ProjectGroups
        End Get
    End Property

    ''' <summary>
    ''' Project and associated scenarios to be included in this forecast 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property UngroupedProjects() As Dictionary(Of Project, Scenario)
        Get
            Return m_UngroupedProjects
        End Get
    End Property

    Public ReadOnly Property NamesOfOtherWorkItems() As Specialized.StringCollection
        Get
            NamesOfOtherWorkItems = New Specialized.StringCollection
            Dim Seq As WorkSequenceProperties
            For Each WS As WorkSequence In ScenarioRun.ParentModel.WorkSequences
                ' Each work sequence is read for this forecast's scenario. The cast throws if the
                ' item is not a WorkSequenceProperties.
                Seq = CType(WS(ScenarioRun), WorkSequenceProperties)
                For Each WI As WorkItem In Seq.WorkItems
                    ' Only work items with neither an activity nor a project are listed.
                    If WI.ActivityBaseProps Is Nothing And WI.Project Is Nothing Then
                        NamesOfOtherWorkItems.Add(WI.Name)
                    End If
                Next
            Next
        End Get
    End Property

    ''' <summary>
    ''' Returns well names covered by this forecast which is included in the forecast definition and 
    ''' added through project groups or projects (for sales projects)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WellNames() As Specialized.StringCollection
        Get
            WellNames = New Specialized.StringCollection
            For Each Res As Reservoir In ParentModel.Reservoirs
                For Each Wll As Well In Res.WellSegments

                    Dim PG As ProjectGroup = Wll.ProjectGroupResultant
                    Dim AddWell As Boolean = False
                    ' An item with a resultant project group is judged only by that group; its own
                    ' project is not checked.
                    If Not PG Is Nothing Then
                        If ProjectGroups.ContainsKey(PG) Then
                            AddWell = True

                        End If
                    Else
                        If Wll.Project Is Nothing OrElse UngroupedProjects.ContainsKey(Wll.Project) Then
                            AddWell = True
                        End If
                    End If

                    If AddWell Then
                        WellNames.Add(Wll.Name)
                    End If

                Next
            Next
        End Get
    End Property

    ''' <summary>
    ''' Returns planned change names covered by this forecast which is included in the forecast definition and 
    ''' added through project groups or projects (for sales projects)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Readonly Property PlannedChangeNames() As Specialized.StringCollection
        Get
            PlannedChangeNames = New Specialized.StringCollection
            For Each PC As PlannedChange In ParentModel.PlannedChanges

                Dim PG As ProjectGroup = PC.ProjectGroupResultant
                Dim AddPC As Boolean = False
                ' An item with a resultant project group is judged only by that group; its own
                ' project is not checked.
                If Not PG Is Nothing Then
                    If ProjectGroups.ContainsKey(PG) Then
                        AddPC = True

                    End If
                Else
                    If PC.Project Is Nothing OrElse UngroupedProjects.ContainsKey(PC.Project) Then
                        AddPC = True
                    End If
                End If

                If AddPC Then
                    PlannedChangeNames.Add(PC.Name)
                End If
            Next
        End Get
    End Property

    ''' <summary>
    ''' Returns curb names covered by this forecast which is included in the forecast definition and 
    ''' added through project groups or projects (for sales projects)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Readonly Property CurbNames() As Specialized.StringCollection
        Get
            CurbNames = New Specialized.StringCollection
            For Each Crb As Curb In ParentModel.Curbs

                Dim PG As ProjectGroup = Crb.ProjectGroupResultant
                Dim AddCurb As Boolean = False
                ' An item with a resultant project group is judged only by that group; its own
                ' project is not checked.
                If Not PG Is Nothing Then
                    If ProjectGroups.ContainsKey(PG) Then
                        AddCurb = True

                    End If
                Else
                    If Crb.Project Is Nothing OrElse UngroupedProjects.ContainsKey(Crb.Project) Then
                        AddCurb = True
                    End If
                End If

                If AddCurb Then
                    CurbNames.Add(Crb.Name)

                End If
            Next
        End Get
    End Property

    ''' <summary>
    ''' Get all difference forecasts that contain this forecast as the Minuend or Subtrahend in this calc.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDifferenceForecastsThatUseMe() As List(Of DifferenceForecast)

        Dim DiffList As New List(Of DifferenceForecast)
        For Each DF As DifferenceForecast In ParentModel.DifferenceForecasts
            ' A forecast that is both the minuend and the subtrahend of one difference forecast is
            ' listed once.
            If (ReferenceEquals(DF.MinuendForecast, Me) Or ReferenceEquals(DF.SubtrahendForecast, Me)) Then
                DiffList.Add(DF)
            End If
        Next

        Return DiffList

    End Function


    ''' <summary>
    ''' As GetDifferenceForecastsThatUseMe, but only include enabled difference forecats
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEnabledDifferenceForecastsThatUseMe() As List(Of DifferenceForecast)

        Dim DiffList As New List(Of DifferenceForecast)
        For Each DF As DifferenceForecast In ParentModel.DifferenceForecasts
            If DF.Enabled AndAlso (ReferenceEquals(DF.MinuendForecast, Me) Or ReferenceEquals(DF.SubtrahendForecast, Me)) Then
                DiffList.Add(DF)
            End If
        Next

        Return DiffList

    End Function

#End Region

#Region "ModelMethods"


    Protected Overrides Sub Delete_EntitySpecific()

        'delete difference forecasts corresponding to this case
        For Each DF As DifferenceForecast In GetDifferenceForecastsThatUseMe()
            DF.Delete(Nothing)

        Next

        'same as for difference forecasts (except group of variant forecasts can change with each run)
        For Each VF As ForecastDefinition In GetVariantForecastDefinitions()
            VF.Delete(Nothing)

        Next

        For Each ssExport As SpreadsheetExport In SpreadsheetExports
            ssExport.Delete(Nothing)

        Next

        ' After this, ProjectGroups and UngroupedProjects return Nothing and ScenarioRun throws.
        m_ProjectGroups = Nothing
        m_UngroupedProjects = Nothing
        m_ScenarioRun = Nothing
        DeleteForecastRun()
    End Sub

    ''' <summary>
    ''' Write properties to database after the run has completed so that errors created during run, as well as the run name, 
    ''' are stored properly in the database
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)


        With SharedSqlInsertion

            .ChangeValue("CalculationCase", Name)
            If ParentStandardForecastDefinition IsNot Nothing Then
                ' The parent is stored by name and found again by name on reading.
                .ChangeValue("ParentStandardForecast", ParentStandardForecastDefinition.Name)
            Else
                .ChangeValue("ParentStandardForecast", Nothing)
            End If

            .ChangeValue("IsRollup", IsRollup)

            .ChangeValue("Description", Description)
            .ChangeValue("DurationsSumProbability", DurationsSumProbability)
            .ChangeValue("ReservesSumProbability", ReservesSumProbability)
            .ChangeValue("RatesSumProbability", RatesSumProbability)
            ' This stores the forecast's own flag, so a variant of a disabled parent keeps its
            ' own setting when saved.
            .ChangeValue("OmitFromCalculations", Not m_Enabled)
            .ChangeValue("IgnoreNodeConstraints", IgnoreNodeConstraints)
            .ChangeValue("IgnorePowerAndGhg", IgnorePowerAndGhg)
            .ChangeValue("ReportImpactsFlag", ReportImpactsFlag)
            .ChangeValue("IncrementalProfilesOutput", IncrementalProfilesOutput)

            .ChangeValue("WriteResultsToDbFlag", WriteResultsToDbFlag)
            .ChangeValue("AllowIndividualScenarios", AllowIndividualScenarios)

            .ChangeValue("ScenarioRunName", ScenarioRun.ScenarioName)
            ' List position is stored because roll-up parents and tranches are defined by position
            ' in ForecastDefinitions.
            .ChangeValue("IndexNumber", ParentModel.ForecastDefinitions.IndexOf(Me))


        End With
    End Sub

    Friend Overloads Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion

        Dim SharedSqlInsertion As New SqlInsertion(Database) With {.TableName = DatabaseTableName()}


        With SharedSqlInsertion


            ' Each name set with ChangeValue in WritePropertiesToSqlInsertion needs a matching
            ' field here with its type.
            .AddField("Run", Nothing, FutureDataType.ftString)

            .AddField("CalculationCase", Name, FutureDataType.ftString)
            .AddField("ParentStandardForecast", Nothing, FutureDataType.ftString)
            .AddField("IsRollup", Nothing, FutureDataType.ftBoolean)
            .AddField("Description", Nothing, FutureDataType.ftString)
            .AddField("DurationsSumProbability", Nothing, FutureDataType.ftdouble)
            .AddField("ReservesSumProbability", Nothing, FutureDataType.ftdouble)
            .AddField("RatesSumProbability", Nothing, FutureDataType.ftdouble)
            .AddField("OmitFromCalculations", Nothing, FutureDataType.ftBoolean)
            .AddField("IgnoreNodeConstraints", Nothing, FutureDataType.ftBoolean)
            .AddField("IgnorePowerAndGhg", Nothing, FutureDataType.ftBoolean)
            .AddField("ReportImpactsFlag", Nothing, FutureDataType.ftBoolean)
            .AddField("IncrementalProfilesOutput", Nothing, FutureDataType.ftBoolean)
            .AddField("WriteResultsToDbFlag", Nothing, FutureDataType.ftBoolean)
            .AddField("ScenarioRunName", Nothing, FutureDataType.ftString)
            .AddField("AllowIndividualScenarios", Nothing, FutureDataType.ftBoolean)
            .AddField("IndexNumber", Nothing, FutureDataType.ftInteger)

        End With

        Return SharedSqlInsertion

    End Function

    ''' <summary>
    ''' Store properties of the the forecast definition in the database, including the project part and investment court groups and individual projects/IC's specifically linked to this definition 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub WritePropertiesToDatabase(ByVal Database As FUTUREDatabase, ByVal RunID As String)
        MyBase.WritePropertiesToDatabase(Database, RunID)
        Dim SharedSqlInsertion As SqlInsertion
        SharedSqlInsertion = Database.SqlInsertionForMembershipOfForecast
        With SharedSqlInsertion
            .ChangeValue("Run", RunID)
            .ChangeValue("CalculationCase", Name)
            ' The insertion keeps values between submissions. Project is cleared before the group
            ' rows, and ProjectGroup before the project rows, so each row sets exactly one of the
            ' two.
            .ChangeValue("Project", Nothing)
            For Each PG As KeyValuePair(Of ProjectGroup, Scenario) In ProjectGroups


                .ChangeValue("ProjectGroup", PG.Key.Name)
                If Not PG.Value Is Nothing Then
                    .ChangeValue("IndividualScenario", PG.Value.ScenarioName)
                Else
                    ' A missing scenario is written as an empty string. On reading, an empty or
                    ' blank name maps back to Nothing.
                    .ChangeValue("IndividualScenario", "")
                End If
                .SubmitCurrentValuesToGroup()

            Next

            .ChangeValue("ProjectGroup", Nothing)
            For Each Prj As KeyValuePair(Of Project, Scenario) In UngroupedProjects


                .ChangeValue("Project", Prj.Key.Name)
                If Not Prj.Value Is Nothing Then
                    .ChangeValue("IndividualScenario", Prj.Value.ScenarioName)
                Else
                    .ChangeValue("IndividualScenario", "")
                End If

                .SubmitCurrentValuesToGroup()

            Next

        End With

    End Sub

    Friend Overloads Shared Function GetSqlInsertionForMembershipOfForecast(ByVal ForDatabase As FUTUREDatabase) As SqlInsertion


        ' Holds one row per project group or ungrouped project of the forecast. These field names
        ' must match those used in WritePropertiesToDatabase and ReadCaseMemberFromRecordSet.
        Dim SharedSqlInsertion As New SqlInsertion(ForDatabase) With {.TableName = "CaseMembers"}


        With SharedSqlInsertion

            .AddField("Run", Nothing, FutureDataType.ftString)

            .AddField("CalculationCase", Nothing, FutureDataType.ftString)
            .AddField("ProjectGroup", Nothing, FutureDataType.ftString)
            .AddField("Project", Nothing, FutureDataType.ftString)

            .AddField("IndividualScenario", Nothing, FutureDataType.ftString)

        End With


        Return SharedSqlInsertion


    End Function

    ''' <summary>
    ''' Read properties of the the forecast definition in from the database, including the project part and investment court groups and individual projects/IC's specifically linked to this definition 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)

        ' IsRollup is read before the parent, so the variant checks in the parent setter run
        ' against the stored roll-up flag.
        ScenarioRun = ParentModel.ScenarioFoundFromName(CStr(RS.Fields("ScenarioRunName").Value))
        IsRollup = RemoveDBNullsFromBoolean(RS.Fields("IsRollup").Value, False)
        Description = RemoveDBNullsFromString(RS.Fields("Description").Value, "")
        ' A null value loads as NaN, which marks durations as not stochastic. The same applies to
        ' rates and reserves below.
        DurationsSumProbability = RemoveDBNulls(RS.Fields("DurationsSumProbability").Value, Double.NaN)
        RatesSumProbability = RemoveDBNulls(RS.Fields("RatesSumProbability").Value, Double.NaN)
        ReservesSumProbability = RemoveDBNulls(RS.Fields("ReservesSumProbability").Value, Double.NaN)
        ' Stored inverted, as OmitFromCalculations.
        Enabled = Not RemoveDBNullsFromBoolean(RS.Fields("OmitFromCalculations").Value, False)
        IgnoreNodeConstraints = RemoveDBNullsFromBoolean(RS.Fields("IgnoreNodeConstraints").Value, False)
        IgnorePowerAndGhg = RemoveDBNullsFromBoolean(RS.Fields("IgnorePowerAndGhg").Value, False)
        ReportImpactsFlag = RemoveDBNullsFromBoolean(RS.Fields("ReportImpactsFlag").Value, False)
        IncrementalProfilesOutput = RemoveDBNullsFromBoolean(RS.Fields("IncrementalProfilesOutput").Value, False)

        AllowIndividualScenarios = RemoveDBNullsFromBoolean(RS.Fields("AllowIndividualScenarios").Value, False)
        ' Defaults to True, matching the member default.
        WriteResultsToDbFlag = RemoveDBNullsFromBoolean(RS.Fields("WriteResultsToDbFlag").Value, True)


        Dim ParentRollupName As String = RemoveDBNullsFromString(RS.Fields("ParentStandardForecast").Value, "")
        ' An empty name means this is a standard forecast, not a variant.
        If Not String.IsNullOrWhiteSpace(ParentRollupName) Then ParentStandardForecastDefinition = ParentModel.ForecastFoundFromName(ParentRollupName)

        ' Single quotes are doubled so that the names stay valid SQL string literals.
        Dim SqlQuery As String = "SELECT * FROM CaseMembers WHERE " &
            " Run = '" & Replace(RunID, "'", "''") & "'" &
            " AND CalculationCase = '" & Replace(Name, "'", "''") & "'"


        Dim RSCaseMembers As FutureRecordSet = DatabaseToRead.OpenReadOnlyRecordSet(SqlQuery)
        If Not RSCaseMembers.EOF Then
            RSCaseMembers.MoveFirst()
            Do While Not RSCaseMembers.EOF
                ReadCaseMemberFromRecordSet(RSCaseMembers)
                RSCaseMembers.MoveNext()
            Loop

        End If

        RSCaseMembers.Close()

    End Sub

    Private Sub ReadCaseMemberFromRecordSet(ByVal RS As FutureRecordSet)

        Dim ProjName As String
        Dim Prj As Project
        Dim PG As ProjectGroup
        Dim PGName As String = RemoveDBNullsFromString(RS.Fields("ProjectGroup").Value, "")
        Dim ScenarioName As String = RemoveDBNullsFromString(RS.Fields("IndividualScenario").Value, "")
        Dim Scenario As Scenario
        If String.IsNullOrWhiteSpace(ScenarioName) Then
            Scenario = Nothing
        Else
            Scenario = ParentModel.ScenarioFoundFromName(ScenarioName)

        End If


        ' A non-empty ProjectGroup column marks a group row. Otherwise the row is read as an
        ' ungrouped project.
        If Len(PGName) > 0 Then
            PG = ParentModel.ProjectGroupFoundFromName(PGName, False)
            ' Names that resolve to Nothing are skipped without error. Dictionary.Add throws if
            ' the same group or project is added twice.
            If Not PG Is Nothing Then ProjectGroups.Add(PG, Scenario)

        Else


            ProjName = RemoveDBNullsFromString(RS.Fields("Project").Value, "")

            Prj = ParentModel.ProjectFoundFromName(ProjName, False)
            If Not Prj Is Nothing Then
                UngroupedProjects.Add(Prj, Scenario)

            End If

        End If

    End Sub

    Public Property Index() As Integer

        Get
            Return ParentModel.ForecastDefinitions.IndexOf(Me)

        End Get
        Set(ByVal value As Integer)
            Dim CList As List(Of ForecastDefinition) = ParentModel.ForecastDefinitions
            ' Out-of-range values are ignored. The target index applies after removal, e.g. in A,
            ' B, C, setting B.Index to 2 gives A, C, B. Moving a forecast can change which roll-up
            ' is its parent and which forecasts are tranches.
            If value >= 0 AndAlso value < CList.Count Then
                CList.Remove(Me)
                CList.Insert(value, Me)
            End If

        End Set
    End Property

#End Region

#Region "Member Variables"

    Private m_Description As String = ""

    Private m_ProjectGroups As New Dictionary(Of ProjectGroup, Scenario) 'the project group definitions included in the correct tranches
    Private m_UngroupedProjects As New Dictionary(Of Project, Scenario) 'the project definitions included in the correct tranches

    Private m_ScenarioRun As Scenario

    Private m_Enabled As Boolean = True
    Private m_IsRollup As Boolean = False

    Public IgnoreNodeConstraints As Boolean = False
    Public IgnorePowerAndGhg As Boolean = False
    Public ReportImpactsFlag As Boolean = True
    Public AllowIndividualScenarios As Boolean = False

    Friend ForGenerationOfInputProfiles As Boolean = False

    Public WriteResultsToDbFlag As Boolean = True 'used when running locally in a TFC (now should be obsolete)



    Private m_InputProfilesGenerated As List(Of DatabaseProductionProfile)

    Private m_ForecastRun As ForecastRun

    ''' <summary>
    ''' NaN defaults mean a new forecast is not stochastic.
    ''' </summary>
    Private m_DurationsSumProbability As Double = Double.NaN
    Private m_ReservesSumProbability As Double = Double.NaN
    Private m_RatesSumProbability As Double = Double.NaN


    Private m_ParentStandardForecastDefinition As ForecastDefinition

    ''' <summary>
    ''' For USE IN CALCULATIONS (don't want to always find from database)
    ''' </summary>
    ''' <remarks></remarks>
    Friend m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING As ForecastDefinition  'the base forecast definition used in this roll-up
    Friend m_ForecastDefinitionWithMeAsBaseInRollUp_USE_ONLY_IN_FORECASTING As ForecastDefinition  'the forecast definition that uses this one as its base in the roll-up

    Friend AwaitingCompletionOfCalculations As Boolean = False
    Friend AwaitingCompletionOfRollUpCalculations As Boolean = False

    Public IncrementalProfilesOutput As Boolean = False

#End Region

End Class
