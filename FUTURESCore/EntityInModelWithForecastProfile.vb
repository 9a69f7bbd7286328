''' <summary>
''' Holds a model entity's production data by combining the per-node profiles of a weighted set of
''' nodes, where each node carries its own per-fluid weights. The historical profile, its last point
''' before the start, and the autofit EURs and liquid rates per well derived from it are built
''' lazily under locks and discarded by the refresh methods; inside forecast runs those reads go
''' instead to the same-named entity in the parent model. During a run, Initialise sizes the
''' profiles and reads the start cumulatives. Each time step UpdateCumulatives carries cumulatives
''' forward and adds weighted node contributions, UpdateReportingProfile copies a step across, and
''' the write methods persist the results. Category membership is kept both in this entity's
''' dictionary and in each Category's EntitiesWithMyValue list, and entities flagged to use the sum
''' of wells own no profiles of their own.
''' </summary>
Public MustInherit Class EntityInModelWithForecastProfile
    Inherits EntityInModel

    ''' <summary>
    ''' Single-point profile built on first use by LastHistoricalPriorToStart from the historical
    ''' profile; it is set back to Nothing whenever the historical profile is refreshed, so the next
    ''' read rebuilds it.
    ''' </summary>
    Protected m_LastHistoricalPriorToStart As DatabaseProductionProfile
    Private m_LockOnLastHistoricalPriorToStart As New Object
    ''' <summary>
    ''' Cached historical profile, built by ReadHistoricalProductionProfile only outside forecast
    ''' runs; Nothing means it has not been read yet or has been marked for refresh.
    ''' </summary>
    Protected m_HistoricalProductionProfile As DatabaseProductionProfile
    ''' <summary>
    ''' One autofit EUR per historical date; entries that fail the fit checks are NaN, entries after
    ''' the model start date stay zero, and Nothing means the values still have to be calculated.
    ''' </summary>
    Private m_HistoricalAutofitEURs() As Double
    ''' <summary>
    ''' Liquid rate per active well for each historical date up to the model start date; later
    ''' entries stay zero, and Nothing means the values still have to be calculated.
    ''' </summary>
    Private m_HistoricalLiquidRatesPerWell() As Double
    Private m_LockOnHistoricalProdProfile As New Object
    Private m_LockOnHistoricalEURs As New Object
    Private m_LockOnHistoricalLiquidRatesPerWell As New Object
    ''' <summary>
    ''' True only while ReadHistoricalProductionProfile runs, so that DateOfFirstHistoricals does
    ''' not report from a profile that is still being filled.
    ''' </summary>
    Private m_InProcessOfReadingHistoricalProdProfile As Boolean
    ''' <summary>
    ''' Backing value for SalesIncrementForecast; the getter returns it directly only for rollup
    ''' forecasts and variants with sales.
    ''' </summary>
    Private m_SalesIncrementForecast As ForecastOfIncrementalSales
    ''' <summary>
    ''' Per-calculation-step results; created only when the entity does not use the sum of wells, so
    ''' it stays Nothing otherwise.
    ''' </summary>
    Protected m_ResultsProfile As DatabaseProductionProfile
    ''' <summary>
    ''' Per-report-step profile, filled one step at a time from ResultsProfileForReporting, possibly
    ''' prefixed with calculated history steps.
    ''' </summary>
    Protected m_ReportingProfile As DatabaseProductionProfile
    ''' <summary>
    ''' Number of steps that MergeCalculatedHistoryAndReportProfiles inserted ahead of the report
    ''' steps; TrimReportingProfile adds it to the report-step index when sizing the profile.
    ''' </summary>
    Protected NumberOfCalculatedHistorySteps As Integer
    ''' <summary>
    ''' Starts at -1 so that the first UpdateReportingProfile call advances it to 0 and writes the
    ''' first report step.
    ''' </summary>
    Private m_CurrentReportStepIndex As Integer = -1
    ''' <summary>
    ''' Cache for MeInParentStandardForecast_ForEntityInVariantForecast, filled on first access and
    ''' cleared on delete.
    ''' </summary>
    Private m_MeInParentStandardForecast_ForEntityInVariantForecast As EntityInModelWithForecastProfile
    ''' <summary>
    ''' Cached weighted node set; WeightedNodes keeps it only inside forecast runs, and the refresh
    ''' and copy methods delete it before replacing it.
    ''' </summary>
    Private m_WeightedNodes As WeightedSet(Of Node)
    ''' <summary>
    ''' Current rates for the 21 fluid entries (indices 0 to 20), filled by either of the
    ''' ReadSolutionValues methods and used when cumulating from rates.
    ''' </summary>
    Public RatesCD As New DoubleFluidSet
    Protected CO2CD, H2SCD, OtherCD As Double
    ''' <summary>
    ''' Declared with indices 0 to 7, but only 1 to 7 (C1 to C7) are filled and summed.
    ''' </summary>
    Protected CiCDRate(7) As Double
    Protected N2CDRate As Double
    ''' <summary>
    ''' Sum of the CO2, H2S, other, N2 and C1 to C7 component rates, rebuilt every time solution
    ''' values are read.
    ''' </summary>
    Protected SumOfGasComponentsCD As Double
    Protected OilMassCDRate As Double
    Protected GasMassCDRate As Double
    Private m_RateExpressions As RateExpressionsSet
    Private m_RateCompositionExpressions As CompositionExpressionsSet
    ''' <summary>
    ''' Maps each Categorisation to this entity's Category in it; SetCategory and
    ''' SetCategoryToNothing keep this map and the Category's EntitiesWithMyValue list in step.
    ''' Delete_EntitySpecific sets it to Nothing, after which the category methods cannot be used.
    ''' </summary>
    Protected Categories As New Dictionary(Of Categorisation, Category)
    ''' <summary>
    ''' Temporary profile created by SetupCalculatedHistory and consumed by
    ''' MergeCalculatedHistoryAndReportProfiles, which deletes it once its steps are prepended to
    ''' the reporting profile.
    ''' </summary>
    Friend CalculatedHistory As DatabaseProductionProfile

    ''' <summary>
    ''' Subclasses supply the nodes that make up the entity, each paired with a DoubleFluidSet of
    ''' weights; WeightedNodes decides whether the result is cached.
    ''' </summary>
    Protected MustOverride Function GetWeightedNodes() As WeightedSet(Of Node)

    ''' <summary>
    ''' Leaves the parent model and all profiles unset, so members that dereference ParentModel or
    ''' the profiles cannot be used until they are assigned.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal Parent_Model As Model, ByVal EntityName As String)
        MyBase.New(Parent_Model, EntityName)
        ' The sum-of-wells flag is decided only inside a forecast run; outside one it keeps its
        ' default False.
        If Parent_Model.MeAsForecastRun IsNot Nothing Then
            Dim m_MeInParentStandardForecast As EntityInModelWithForecastProfile = Parent_Model.MeAsForecastRun.ParentModel.EntityFoundFromName(EntityName)
            ' Sums wells only when the same-named entity in the run's parent model exists, has
            ' fewer than 100 weighted nodes, and is not referenced by a spreadsheet calculation or
            ' export. For example, 40 nodes with no spreadsheet use gives True, while 150 nodes
            ' gives False regardless of spreadsheet use.
            If m_MeInParentStandardForecast IsNot Nothing AndAlso
                    (m_MeInParentStandardForecast.WeightedNodes.InternalDictionary.Count < THRESHOLD_FOR_USING_SUM_OF_WELLS_FOR_PROFILES And
                    Not m_MeInParentStandardForecast.IsUsedInSpreadsheetCalculationOrExport) Then
                m_UsesSumOfWellsForProfiles = True
            Else
                m_UsesSumOfWellsForProfiles = False
            End If
        End If
        ' Must run after the flag is set, because profiles are created only for entities that do
        ' not use the sum of wells.
        SetUpProfilesIfNecessary()
    End Sub

    ''' <summary>
    ''' Created empty on first access and refilled by SetUpRateExpressions; SetAllRateTermsToNothing
    ''' drops it so the next access starts a new set.
    ''' </summary>
    Friend ReadOnly Property RateExpressions() As RateExpressionsSet
        Get
            If m_RateExpressions Is Nothing Then m_RateExpressions = New RateExpressionsSet
            Return m_RateExpressions
        End Get
    End Property

    Friend ReadOnly Property RateCompositionExpressions() As CompositionExpressionsSet
        Get
            If m_RateCompositionExpressions Is Nothing Then m_RateCompositionExpressions = New CompositionExpressionsSet
            Return m_RateCompositionExpressions
        End Get
    End Property

    Protected m_UsesSumOfWellsForProfiles As Boolean = False
    ''' <summary>
    ''' Node-count limit used by the constructor; an entity with this many weighted nodes or more
    ''' keeps its own profiles.
    ''' </summary>
    Private Const THRESHOLD_FOR_USING_SUM_OF_WELLS_FOR_PROFILES As Integer = 100
    Friend Overridable ReadOnly Property UsesSumOfWellsForProfiles() As Boolean
        Get
            Return m_UsesSumOfWellsForProfiles
        End Get
    End Property

    ''' <summary>
    ''' After this call, the next access to either expression property creates a new empty set.
    ''' </summary>
    Friend Overridable Sub SetAllRateTermsToNothing()
        m_RateExpressions = Nothing
        m_RateCompositionExpressions = Nothing
    End Sub

    ''' <summary>
    ''' Builds a new reporting profile by combining each node's reporting profile with that node's
    ''' weights. Nodes with no reporting profile, or one without data, are listed by name in
    ''' EntitiesNotFound, and their start cumulatives are added to
    ''' CumulativesAtStartFromEntitiesNotFound instead. Requires a forecast run, because it reads
    ''' the rates-from-cumulatives setting and the run's parent model.
    ''' </summary>
    Friend Function GetReportingProfileFromSumOfWells() As DatabaseProductionProfile
        Dim m_ReportingProfileFromComponentWells As New DatabaseProductionProfile(ParentModel(False), ParentModel.MeAsForecastRun.IsRatesCalculatedFromCumulatives, False)
        m_ReportingProfileFromComponentWells.EntitiesNotFound.Clear() 'Clear Array of EntitiesNotFound, to prepare this Array for use below

        Dim DatabaseProfilesCollection As New List(Of ItemWeightPair(Of DatabaseProductionProfile))
        Dim WeightedProfileToAdd As ItemWeightPair(Of DatabaseProductionProfile)
        Dim model As Model = ParentModel.MeAsForecastRun.ParentModel 'Cache dereference production
        ' Each pair becomes an ItemWeightPair of the node's reporting profile and the node's fluid
        ' weights.
        For Each Node_WeightPair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodes.InternalDictionary
            WeightedProfileToAdd = New ItemWeightPair(Of DatabaseProductionProfile)(Node_WeightPair.Key.ReportingProfile, Node_WeightPair.Value)
            If WeightedProfileToAdd.Item Is Nothing OrElse WeightedProfileToAdd.Item.NoDataFound Then
                'Add to Properties relating to the missing Profile
                m_ReportingProfileFromComponentWells.EntitiesNotFound.Add(Node_WeightPair.Key.Name)
                Dim Node As Node = model.EntityFoundFromName(Node_WeightPair.Key.Name) 'This is to avoid that - for disjoint Wells and Forecasts - the EntityFoundFromName could be nothing, meaning that the Segment is nothing and the Cumulative/Operating Days information is missing
                ' Start cumulatives of missing nodes are added unweighted, one fluid at a time, so
                ' the total still accounts for production that has no reporting data.
                With m_ReportingProfileFromComponentWells.CumulativesAtStartFromEntitiesNotFound
                    .Oil += Node.CumOilAtPredStart
                    .TotalGas += Node.CumTotalGasAtPredStart
                    .Water += Node.CumWaterAtPredStart
                    .ProducedGas += Node.CumProdGasAtPredStart
                    .InjectionGas += Node.CumGasInjAtPredStart
                    .InjectionWater += Node.CumWaterInjAtPredStart
                    .LiftGas += Node.CumLiftGasAtPredStart
                End With
            Else
                'Update Arrays
                DatabaseProfilesCollection.Add(WeightedProfileToAdd)
            End If
        Next
        ' Only nodes with data reach the weighted combination; the entity name is set afterwards
        ' so the new profile carries this entity's name.
        m_ReportingProfileFromComponentWells.PopulateFromDatabaseProductionProfilesCollection(DatabaseProfilesCollection)
        m_ReportingProfileFromComponentWells.EntityName = Name
        Return m_ReportingProfileFromComponentWells
    End Function

    ''' <summary>
    ''' Creates separate results and reporting profiles owned by this entity, sized to one step
    ''' until Initialise resizes them; entities using the sum of wells get none.
    ''' </summary>
    Protected Sub SetUpProfilesIfNecessary()
        If Not UsesSumOfWellsForProfiles Then
            m_ResultsProfile = New DatabaseProductionProfile
            m_ReportingProfile = New DatabaseProductionProfile
            ' Only the results profile takes its dates from the run's time-step array; reporting
            ' dates are set when steps are copied in.
            m_ResultsProfile.DatesTakenFromParentForecastRunTimeStepArray = True
            m_ResultsProfile.Entity = Me
            m_ReportingProfile.Entity = Me
            m_ResultsProfile.SetParentRunName(ParentModel.Name)
            m_ReportingProfile.SetParentRunName(ParentModel.Name)
            m_ResultsProfile.ReDimArrays(0, False)
            ' The rates-from-cumulatives setting can be copied only when a forecast run exists;
            ' otherwise both profiles keep their default.
            If ParentModel.MeAsForecastRun IsNot Nothing Then
                Dim boolRatesCalculatedFromCumulatives As Boolean = ParentModel.MeAsForecastRun.IsRatesCalculatedFromCumulatives
                m_ResultsProfile.RatesCalculatedFromCumulatives = boolRatesCalculatedFromCumulatives
                m_ReportingProfile.RatesCalculatedFromCumulatives = boolRatesCalculatedFromCumulatives
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepends the calculated history to the reporting profile, records how many steps were
    ''' inserted for TrimReportingProfile, then deletes the history profile. Does nothing if
    ''' SetupCalculatedHistory was not called.
    ''' </summary>
    Friend Sub MergeCalculatedHistoryAndReportProfiles()
        If CalculatedHistory IsNot Nothing Then
            NumberOfCalculatedHistorySteps = ReportingProfile.InsertProfileBefore(CalculatedHistory)
            CalculatedHistory.Delete()
            CalculatedHistory = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Replaces any previous calculated history with a profile that has one step per date; for
    ''' example, 12 dates give an upper bound of 11 and dates at indices 0 to 11.
    ''' </summary>
    Friend Sub SetupCalculatedHistory(ByVal HistoryDates As List(Of Date))
        CalculatedHistory = New DatabaseProductionProfile
        CalculatedHistory.ReDimArrays(HistoryDates.Count - 1, False)
        CalculatedHistory.DatesArray = HistoryDates.ToArray
    End Sub

    ''' <summary>
    ''' Throws outside forecast runs. A rollup forecast or a variant with sales returns its own
    ''' stored value. A component of an enabled rollup returns the value from the same-named entity
    ''' in the rollup's run, and throws if that entity is missing. Any other forecast returns
    ''' Nothing.
    ''' </summary>
    Friend Property SalesIncrementForecast() As ForecastOfIncrementalSales
        Get
            If ParentModel.MeAsForecastRun Is Nothing Then
                Throw New ApplicationException("Unexpected error. Please contact Support - tel 555 0100 or email support@vendor.example. ")
            Else
                Dim m_ThisForecastRun As ForecastRun = ParentModel.MeAsForecastRun
                Dim m_ForecastSales As ForecastOfIncrementalSales
                Dim m_ParentRollupDefinitionIfEnabled As ForecastDefinition = m_ThisForecastRun.ForecastDefinition.ParentRollupForecastDefinitionIfEnabled
                ' Uses the non-short-circuit Or, so both definition flags are evaluated.
                If m_ThisForecastRun.ForecastDefinition.IsRollup Or m_ThisForecastRun.ForecastDefinition.IsVariantWithSales Then
                    'This is the Rollup Forecast - use the incremental sales Forecast pertaining to it
                    m_ForecastSales = m_SalesIncrementForecast

                ElseIf m_ParentRollupDefinitionIfEnabled IsNot Nothing Then
                    'This Forecast is a component of a Rollup - so there is potentially 
                    'an incremental sales forecast pertaining to the Rollup that may be of interest
                    Dim WellSegment As EntityInModelWithForecastProfile
                    ' Looked up by name in the rollup's run, so the rollup must contain an entity
                    ' with exactly this name.
                    WellSegment = m_ParentRollupDefinitionIfEnabled.ForecastRun.EntityWithProfileFoundFromName(Name)
                    If WellSegment Is Nothing Then
                        Throw New ApplicationException(Name & " cannot be found in the Forecast " & m_ParentRollupDefinitionIfEnabled.Name)
                    Else
                        m_ForecastSales = WellSegment.SalesIncrementForecast
                    End If

                End If
                Return m_ForecastSales
            End If
        End Get
        Set(ByVal value As ForecastOfIncrementalSales)
            ' The setter stores the value for any run type, although only rollup and
            ' variant-with-sales runs read it back directly.
            m_SalesIncrementForecast = value
        End Set
    End Property

    ''' <summary>
    ''' Copies all 21 fluid entries (indices 0 to 20). The getter on this entity may sum over nodes,
    ''' while the setter always writes index 0 of the other entity's own results profile.
    ''' </summary>
    Friend Sub CopyCumulativesAtStartTo(ByVal AnotherEntity As EntityInModelWithForecastProfile)
        For FluidIndex As Integer = 0 To 20
            AnotherEntity.CumulativeAtPredStart(FluidIndex) = Me.CumulativeAtPredStart(FluidIndex)
        Next
    End Sub

    ''' <summary>
    ''' After the base settings are copied, each of this entity's categories is matched to a
    ''' category in the other entity's model, and that entity's membership is set or cleared.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(ByVal AnotherEntityInRun As Entity)
        MyBase.CopySettingsTo(AnotherEntityInRun)

        Dim pr As EntityInModelWithForecastProfile
        ' Throws InvalidCastException if the other entity is not of this class or one derived from
        ' it.
        pr = DirectCast(AnotherEntityInRun, EntityInModelWithForecastProfile)

        For Each pair As KeyValuePair(Of Categorisation, Category) In Categories
            'Identify the Category that pertains to the pertinent Categorisation of the variant Well
            'There are two approaches (based on whether the Cat is managed in the Standard Forecast's parent Model, or in
            'another Model that is not the parent of the Standard Forecast). First step in matching process, which is the same in both cases - find the Categorisation and the Category therein
            Dim m_CategoryInCurrentModel As Category = pair.Value
            Dim m_CategoryInVariant As Category = Nothing
            Dim m_CategorisationInVariant As Categorisation = Nothing
            'Next step, to find the varant Category
            If pr.ParentModel Is ParentModel Then
                'This is the simple case, where the Variant is in the standard forecast's Model - the Category will be the same object
                m_CategoryInVariant = m_CategoryInCurrentModel
            Else
                ' In a different model, the categorisation is matched by name and must apply to
                ' exactly this runtime type, since Is compares type identity and a base or derived
                ' type does not match.
                m_CategorisationInVariant = pr.ParentModel.CategorisationFoundFromName(m_CategoryInCurrentModel.ParentCategorisation.Name, False)
                If m_CategorisationInVariant IsNot Nothing AndAlso m_CategorisationInVariant.AppliesToType Is Me.GetType Then
                    'An applicable Categorisation is foudn in the Variant's Model
                    m_CategoryInVariant = m_CategorisationInVariant.CategoryFoundFromName(m_CategoryInCurrentModel.Name)
                End If
            End If
            ' Three outcomes are possible: a matching category sets the target's membership; a
            ' categorisation without a usable category clears the target's membership in it; no
            ' categorisation of that name leaves the target unchanged.
            If m_CategoryInVariant IsNot Nothing Then
                pr.SetCategory(m_CategoryInVariant)
            ElseIf m_CategorisationInVariant IsNot Nothing Then
                'We have determined that the Categorisation in the Variant Forecast is not applicable, and so we set the Category to Nothing
                pr.SetCategoryToNothing(m_CategorisationInVariant)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes this entity from its category in the given categorisation on both sides of the
    ''' relationship and raises a change notification. Does nothing if the entity has no category
    ''' there.
    ''' </summary>
    Public Sub SetCategoryToNothing(ByVal ForCategorisation As Categorisation)
        Dim m_ThisCat As Category = GetCategory(ForCategorisation)
        If m_ThisCat IsNot Nothing Then
            m_ThisCat.EntitiesWithMyValue.Remove(Me)
            Categories.Remove(ForCategorisation)
            NotifyPropertyChanged("SetCategoryToNothing")
        End If
    End Sub

    ''' <summary>
    ''' Throws if the category is Nothing or belongs to a categorisation for another runtime type.
    ''' Otherwise it replaces any existing category in the same categorisation, keeping both
    ''' membership lists in step, and marks every category involved for a refresh of its historical
    ''' profile and weighted node list.
    ''' </summary>
    Public Sub SetCategory(ByVal ValueToSet As Category)
        If ValueToSet Is Nothing Then
            Throw New ApplicationException(Name & " - cannot use SetCategory with a ValueToSet of Nothing. Please contact Support - tel 555 0100 or email support@vendor.example. ")
        ElseIf Not ValueToSet.ParentCategorisation.AppliesToType Is Me.GetType Then
            Throw New ApplicationException(Name & " is a " & Me.GetType.Name & " and so cannot be assigned to Category " & ValueToSet.Name & " (which is applicable to " & ValueToSet.ParentCategorisation.AppliesToType.Name & "s).Please contact Support - tel 555 0100 or email support@vendor.example. ")
        Else
            Dim m_ExistingCategory As Category = GetCategory(ValueToSet.ParentCategorisation)
            If m_ExistingCategory Is Nothing Then
                ValueToSet.EntitiesWithMyValue.Add(Me)
                Categories.Add(ValueToSet.ParentCategorisation, ValueToSet)
            Else
                m_ExistingCategory.EntitiesWithMyValue.Remove(Me)
                ' The old category has lost a member, so its cached historical profile and
                ' weighted node list are no longer valid; False leaves its dependants alone.
                m_ExistingCategory.RequireRefreshOfHistoricalProfileAndWeightedNodesList(False)
                ValueToSet.EntitiesWithMyValue.Add(Me)
                Categories(ValueToSet.ParentCategorisation) = ValueToSet
            End If
            ' Runs for both a new assignment and a replacement, because the receiving category has
            ' gained a member either way.
            ValueToSet.RequireRefreshOfHistoricalProfileAndWeightedNodesList(False)
            NotifyPropertyChanged("SetCategory")
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when the entity has no category in the categorisation; TryGetValue leaves
    ''' the out value unassigned in that case.
    ''' </summary>
    Public Function GetCategory(ByVal ForCategorisation As Categorisation) As Category
        Dim value As Category
        Dim GotValue As Boolean
        GotValue = Categories.TryGetValue(ForCategorisation, value)
        If GotValue Then
            Return value
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the rate expressions as the sum of each node's expressions scaled by that node's
    ''' fluid weights. Composition expressions are cleared and rebuilt only when the model tracks
    ''' oil and gas composition.
    ''' </summary>
    Friend Overridable Sub SetUpRateExpressions()
        RateExpressions.Clear()
        If ParentModel.TrackOilAndGasComposition Then RateCompositionExpressions.Clear()
        For Each Node_Weight_Pair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodes.InternalDictionary
            RateExpressions.AddToMe(Node_Weight_Pair.Value, Node_Weight_Pair.Key.RateExpressions)    'Code 3
            If ParentModel.TrackOilAndGasComposition Then RateCompositionExpressions.AddToMe(Node_Weight_Pair.Value, Node_Weight_Pair.Key.RateCompositionExpressions) 'Code 3
        Next
    End Sub

    ''' <summary>
    ''' Returns this entity if its status is not Working. Otherwise it returns the first curb acting
    ''' on it whose status is not Working, or Nothing if every such curb is Working or there are
    ''' none.
    ''' </summary>
    Protected Overrides Function ApprovedMeOrDependentEntity() As EntityInModel
        If ApprovalStatus <> ApprovalStates.Working Then
            Return Me
        Else
            For Each Curb As Curb In Me.GetCurbsActingOnMe
                If Curb.ApprovalStatus <> ApprovalStates.Working Then Return Curb
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The results profile is deleted only when it is a different object from the reporting
    ''' profile, so that deleting it cannot destroy reporting data held in the same object. The
    ''' non-short-circuit And evaluates both tests.
    ''' </summary>
    Friend Overridable Sub DeleteUnneededProfiles()
        If ResultsProfile IsNot ReportingProfile And ResultsProfile IsNot Nothing Then
            ResultsProfile.Delete()
            m_ResultsProfile = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Removes references to this entity from spreadsheet inputs, exports, curbs, reporting groups
    ''' and categories, then deletes the profiles, node set and expression sets it owns and clears
    ''' the fields.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()

        'Spreadsheet Imports
        For Each obj As SpreadsheetCalculation In ParentModel.SpreadsheetCalculations
            ' Loops over a copy made by GetRange, so the loop is not disturbed if deleting an item
            ' changes the original list.
            For Each item As SpreadsheetInputOrExport In obj.SpreadsheetInputOrExports.GetRange(0, obj.SpreadsheetInputOrExports.Count)
                If item.SourceEntity Is Me Then item.Delete(m_UserEditSpecificallyForDeletingThisEntity)
            Next
        Next
        'Spreadsheet Exports
        For Each item As SpreadsheetExport In ParentModel.SpreadsheetExports.GetRange(0, ParentModel.SpreadsheetExports.Count)
            If item.SourceEntity Is Me Then item.Delete(m_UserEditSpecificallyForDeletingThisEntity)
        Next
        'Curbs
        If Not TypeOf Me Is Node Then
            For Each item In GetCurbsActingOnMe
                item.Delete(m_UserEditSpecificallyForDeletingThisEntity)
            Next item
        End If

        'Remove associated profiles
        RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()

        For Each ReportingGroup As ReportingGroup In GetReportingGroupsContainingMeInDefinition
            ' A UserEdit for the group is constructed only when the model is not closing and is
            ' not a forecast run; the group loses this entity in every case.
            If Not (ParentModel.IsClosing Or ParentModel.MeAsForecastRun IsNot Nothing) Then
                Dim ReportingGroupEdit As New UserEdit(ReportingGroup, m_UserEditSpecificallyForDeletingThisEntity)
            End If
            ReportingGroup.RemoveEntity(Me)
        Next

        'Categorisations
        For Each category As Categorisation In ParentModel.CategorisationsApplyingToType(Me.GetType)
            SetCategoryToNothing(category)
        Next

        If Categories IsNot Nothing Then
            Categories.Clear()
            Categories = Nothing
        End If
        m_MeInParentStandardForecast_ForEntityInVariantForecast = Nothing
        If m_HistoricalProductionProfile IsNot Nothing Then
            m_HistoricalProductionProfile.Delete()
            m_HistoricalProductionProfile = Nothing
        End If
        If CalculatedHistory IsNot Nothing Then
            CalculatedHistory.Delete()
            CalculatedHistory = Nothing
        End If
        If m_WeightedNodes IsNot Nothing Then
            m_WeightedNodes.Delete()
            m_WeightedNodes = Nothing
        End If
        If Not m_ReportingProfile Is Nothing Then
            m_ReportingProfile.Delete()
            m_ReportingProfile = Nothing
        End If
        If Not m_ResultsProfile Is Nothing Then
            m_ResultsProfile.Delete()
            m_ResultsProfile = Nothing
        End If
        If Not m_HistoricalProductionProfile Is Nothing Then
            m_HistoricalProductionProfile.Delete()
            m_HistoricalProductionProfile = Nothing
        End If
        If Not m_RateExpressions Is Nothing Then
            m_RateExpressions.Delete()
            m_RateExpressions = Nothing
        End If
        If Not m_RateCompositionExpressions Is Nothing Then
            m_RateCompositionExpressions.Delete()
            m_RateCompositionExpressions = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Throws outside forecast runs. Otherwise it logs a calculation problem, then marks every
    ''' Enabled node in the weighted set as shut in for the current time step; nodes in any other
    ''' state are left unchanged.
    ''' </summary>
    Friend Overridable Sub ShutInAsCauseOfNoFeasibleSolution(ByVal IsUnderEqualityOrMinimumConstraint As Boolean)
        If ParentModel.MeAsForecastRun Is Nothing Then
            Throw New ApplicationException(Name & ".ShutInAsCauseOfNoFeasibleSolution should be used in only in Forecasts. Please contact Support - tel 555 0100 or email support@vendor.example. ")
        Else
            Call New LogEntry With {.AboutEntity = Me,
                .EntryType = LogEntryTypes.Calculation_Problem,
                .TextOfEntry = Name & " is identified as a cause of there being no feasible Simplex solution, hence all its Nodes and WellElements are shut-in for the current time-step."}.WriteAndClear()
            For Each Node_Weight_Pair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodes.InternalDictionary
                With Node_Weight_Pair.Key
                    'We cannot shut in Nodes that have already been abandoned so, to avoid revising the return from ShutInAsCauseOfNoFeasibleSolution of the Node, 
                    'we avoid carrying out ShutInAsCauseOfNoFeasibleSolution if the Node has been abandoned
                    If .ForecastProperties.Status = NodeStates.Enabled Then
                        .ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep
                    End If
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Inside a forecast run the set is built once and cached until a refresh deletes it. Outside a
    ''' run every access calls GetWeightedNodes again, so two reads give two separate sets.
    ''' </summary>
    Friend ReadOnly Property WeightedNodes() As WeightedSet(Of Node)
        Get
            If ParentModel.MeAsForecastRun IsNot Nothing Then
                If m_WeightedNodes Is Nothing Then m_WeightedNodes = GetWeightedNodes()
                Return m_WeightedNodes
            Else
                Return GetWeightedNodes()
            End If
        End Get
    End Property

    ''' <summary>
    ''' Defaults to True; subclasses may override it.
    ''' </summary>
    Public Overridable ReadOnly Property IsWellBased As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns True if any spreadsheet calculation's input or export uses this entity as its
    ''' source. Spreadsheet exports are checked only when the model's ExecuteSpreadsheetExportsFlag
    ''' is set.
    ''' </summary>
    Friend Function IsUsedInSpreadsheetCalculationOrExport() As Boolean
        For Each SpreadsheetCalculation As SpreadsheetCalculation In ParentModel.SpreadsheetCalculations
            For Each SpreadsheetInputOrExport As SpreadsheetInputOrExport In SpreadsheetCalculation.SpreadsheetInputOrExports
                If SpreadsheetInputOrExport.SourceEntity Is Me Then
                    Return True
                End If
            Next SpreadsheetInputOrExport
        Next SpreadsheetCalculation
        If ParentModel.ExecuteSpreadsheetExportsFlag Then
            For Each SpreadsheetExport As SpreadsheetExport In ParentModel.SpreadsheetExports
                If SpreadsheetExport.SourceEntity Is Me Then Return True
            Next SpreadsheetExport
        End If
        Return False
    End Function

    ''' <summary>
    ''' Node set used for historical aggregation, start cumulatives and membership output; by
    ''' default it is the same as WeightedNodes, and subclasses may supply another.
    ''' </summary>
    Friend Overridable ReadOnly Property WeightedNodesForHistoricals() As WeightedSet(Of Node)
        Get
            Return WeightedNodes
        End Get
    End Property

    ''' <summary>
    ''' For each historical step up to the last date not after the model start, fits oil rate
    ''' against cumulative oil and takes the cumulative at which the fitted line reaches zero rate
    ''' as that step's EUR. When the entity spans more than one well, the accepted EURs are then
    ''' adjusted by a fitted well-count factor. Does nothing if there is no historical data, leaving
    ''' the field Nothing.
    ''' </summary>
    Private Sub CalculateHistoricalAutofitEURs()
        Dim HistoricProductionProfile As DatabaseProductionProfile = HistoricalProductionProfile
        If HistoricProductionProfile IsNot Nothing AndAlso Not HistoricProductionProfile.NoDataFound Then
            Dim b As Integer = HistoricProductionProfile.UpperBound
            Dim StartIndex As Integer = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(HistoricProductionProfile.DatesArray, ParentModel.StartDate, False)
            ReDim m_HistoricalAutofitEURs(b)
            Dim OilRatesFromLinearFit(b), WellCounts(b) As Double
            ' Upper acceptance limit of five times the final cumulative oil; for example, a final
            ' cumulative of 1,000 accepts fitted EURs below 5,000.
            Dim UpperLimit As Double = 5 * HistoricProductionProfile.Oil.Cumulative(b)
            ' The initial maximum well count is taken from the second-to-last step and can only
            ' rise inside the loop.
            Dim MaximumWellCount As Double = HistoricProductionProfile.ActiveWells(b - 1) + HistoricProductionProfile.ShutInWells(b - 1) + HistoricProductionProfile.AbandonedWells(b - 1)
            Dim CumOilArray() As Double = HistoricProductionProfile.Oil.GetCumArray(False)
            Dim RateArray() As Double = HistoricProductionProfile.Oil.GetArray_RatePerProductionDay(False)
            Dim LinearFit() As Double
            Dim ReciprocalWellCount, ReciprocalEUR As Double
            Dim SumOfWeights, SumOfWeightedX, SumOfWeightedY, SumOfWeightedXSquared, SumOfWeightedXY As Double
            For i = 0 To StartIndex
                LinearFit = LinearRegressionFunctions.GetLinearFitRangeAndParameters(CumOilArray, RateArray, HistoricProductionProfile.DatesArray, i, Nothing, Double.NaN, Double.NaN, Double.NaN, Double.NaN)
                ' With gradient LinearFit(0) and intercept LinearFit(1), -intercept/gradient is
                ' the cumulative at zero rate. For example, gradient -0.5 and intercept 600 give
                ' 1,200.
                OilRatesFromLinearFit(i) = -LinearFit(1) / LinearFit(0)
                ' A fit is accepted only if it lies above the cumulative already produced at that
                ' step and below the upper limit; otherwise the step's EUR is NaN. For example, a
                ' cumulative of 400 with a fit of 1,200 is accepted.
                If OilRatesFromLinearFit(i) > HistoricProductionProfile.Oil.Cumulative(i) And OilRatesFromLinearFit(i) < UpperLimit Then
                    If MaximumWellCount > 1 Then
                        ' The well count for the step is kept at least 1 and never below the
                        ' previous step's count, so the reciprocal below is always finite and the
                        ' series never decreases.
                        WellCounts(i) = HistoricProductionProfile.ActiveWells(i) + HistoricProductionProfile.ShutInWells(i) + HistoricProductionProfile.AbandonedWells(i)
                        'Set Well Count to at least 1
                        If WellCounts(i) < 1 Then WellCounts(i) = 1
                        'Set Well Count to be no lower than the Well Count in the previous time step
                        If i > 0 AndAlso WellCounts(i) < WellCounts(i - 1) Then WellCounts(i) = WellCounts(i - 1)
                        If MaximumWellCount < WellCounts(i) Then MaximumWellCount = WellCounts(i)
                        'Accumulate the weighted sums for the fit of the reciprocal EUR against the reciprocal Well Count
                        ReciprocalWellCount = 1 / WellCounts(i)
                        ReciprocalEUR = 1 / OilRatesFromLinearFit(i)
                        SumOfWeights += 1 / (ReciprocalEUR * ReciprocalEUR)
                        SumOfWeightedX += ReciprocalWellCount / (ReciprocalEUR * ReciprocalEUR)
                        SumOfWeightedY += 1 / ReciprocalEUR
                        SumOfWeightedXSquared += ReciprocalWellCount * ReciprocalWellCount / (ReciprocalEUR * ReciprocalEUR)
                        SumOfWeightedXY += ReciprocalWellCount / ReciprocalEUR
                    Else
                        ' For a single well the fitted EUR is used unchanged, and no well-count
                        ' adjustment is applied afterwards.
                        m_HistoricalAutofitEURs(i) = OilRatesFromLinearFit(i)
                    End If
                Else
                    m_HistoricalAutofitEURs(i) = Double.NaN
                End If
            Next
            If MaximumWellCount > 1 Then
                ' The fitted line y = gradient·x + intercept gives FittedWellCount = gradient /
                ' intercept, which the later formula uses.
                LinearFit = LinearRegressionFunctions.GetGradientAndInterceptFromSums_ErrorMeasuredY(SumOfWeights, SumOfWeightedX, SumOfWeightedY, SumOfWeightedXSquared, SumOfWeightedXY, Double.NaN, Double.NaN)
                Dim ReciprocalIntercept As Double = 1 / LinearFit(1)
                Dim FittedWellCount As Double = LinearFit(0) * ReciprocalIntercept
                ' A fitted count that is not more than 20% of the maximum, including NaN, is
                ' replaced by the maximum; for example, with a maximum of 20, a fitted 3 becomes
                ' 20.
                If Not (FittedWellCount > 0.2 * MaximumWellCount) Then FittedWellCount = MaximumWellCount
                For i = 0 To StartIndex
                    If Not Double.IsNaN(m_HistoricalAutofitEURs(i)) Then
                        ' Only accepted steps are adjusted, and they are still zero from the first
                        ' loop at this point. For example, a fitted count of 10, a step with 5
                        ' wells and a fitted EUR of 2,000 give (1 + 2) × 2,000 = 6,000.
                        m_HistoricalAutofitEURs(i) = (1 + FittedWellCount / WellCounts(i)) * OilRatesFromLinearFit(i)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no parent model. Otherwise the values are calculated under a
    ''' lock on first access; if no historical data exists the field stays Nothing and the
    ''' calculation is attempted again on every read.
    ''' </summary>
    Public ReadOnly Property HistoricalAutofitEURs() As Double()
        Get
            If ParentModel Is Nothing Then
                Return Nothing
            Else
                SyncLock m_LockOnHistoricalEURs
                    If m_HistoricalAutofitEURs Is Nothing Then CalculateHistoricalAutofitEURs()
                End SyncLock
                Return m_HistoricalAutofitEURs
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same lazy, locked pattern as HistoricalAutofitEURs, calculated on first access and cleared
    ''' by RequireRefreshOfHistoricalDataUsedForCorrelations.
    ''' </summary>
    Public ReadOnly Property HistoricalLiquidRatesPerWell() As Double()
        Get
            If ParentModel Is Nothing Then
                Return Nothing
            Else
                SyncLock m_LockOnHistoricalLiquidRatesPerWell
                    If m_HistoricalLiquidRatesPerWell Is Nothing Then CalculateHistoricalLiquidRatesPerWell()
                End SyncLock
                Return m_HistoricalLiquidRatesPerWell
            End If
        End Get
    End Property

    ''' <summary>
    ''' Divides the total liquid rate by the active well count for each historical date up to the
    ''' model start date; the loop stops at the first later date, so later entries remain zero.
    ''' </summary>
    Private Sub CalculateHistoricalLiquidRatesPerWell()
        Dim HistoricProductionProfile As DatabaseProductionProfile = HistoricalProductionProfile
        If HistoricProductionProfile IsNot Nothing AndAlso Not HistoricProductionProfile.NoDataFound Then
            Dim UpperIndex As Integer = HistoricProductionProfile.UpperBound
            ReDim m_HistoricalLiquidRatesPerWell(UpperIndex)
            Dim WellCount As Double
            Dim TotalHistoricalLiquidRates() As Double = HistoricProductionProfile.Liquid.GetRateArray(True, False)
            Dim BaseDate As Date = ParentModel.StartDate
            For i = 0 To UpperIndex
                If HistoricProductionProfile.Dates(i) > BaseDate Then Exit For
                'Calculate the Liquid Rate per Well
                WellCount = HistoricProductionProfile.ActiveWells(i)
                'Set the Well Count to be at least one (to avoid later divisions by zero). It can only reach zero when there is no oil rate and no water rate.
                If WellCount <= 0 Then WellCount = 1
                ' For example, a liquid rate of 300 with 0 active wells gives 300 after the count
                ' is raised to 1, and 300 with 4 wells gives 75.
                m_HistoricalLiquidRatesPerWell(i) = TotalHistoricalLiquidRates(i) / WellCount
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears only the derived correlation arrays; the historical profile itself is refreshed
    ''' through RequireRefreshOfHistoricalProfileAndWeightedNodesList.
    ''' </summary>
    Friend Sub RequireRefreshOfHistoricalDataUsedForCorrelations()
        m_HistoricalAutofitEURs = Nothing
        m_HistoricalLiquidRatesPerWell = Nothing
    End Sub

    ''' <summary>
    ''' Builds the historical profile from each node's historical profile that has data, weighted by
    ''' that node's fluid weights. The pass repeats if the field no longer holds the profile just
    ''' built when the pass ends, and throws after more than five passes.
    ''' </summary>
    Protected Overridable Sub ReadHistoricalProductionProfile()
        Dim loopIndex As Integer = 0
        Debug.Print("Call to m_HistoricalProductionProfile.PopulateFromDatabaseProductionProfilesCollection for " & Name)
        Dim NewHistoricalProductionProfile As DatabaseProductionProfile
        Do
            loopIndex += 1
            'This conditional logic code is in place to force the calculation of the HistoricalProductionProfile in the context of incremental sales
            'Otherwise the culculation happens the first time that the code reaches here
            Dim Node_WeightPair_HistoricProductionProfileCollection As New List(Of ItemWeightPair(Of DatabaseProductionProfile))
            Dim HistoricalProductionProfile_OfCurrentNode As DatabaseProductionProfile
            For Each Node_WeightPair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodesForHistoricals.InternalDictionary
                ' Reading a node's historical profile can trigger that node's own lazy read.
                HistoricalProductionProfile_OfCurrentNode = Node_WeightPair.Key.HistoricalProductionProfile  'Automatically caches the Weight
                'If the HistoricalProductionProfile_OfCurrentNode has data then add it to the collection that will be used below to populate the Historical Profile for the current Entity
                If HistoricalProductionProfile_OfCurrentNode IsNot Nothing AndAlso Not HistoricalProductionProfile_OfCurrentNode.NoDataFound Then
                    Node_WeightPair_HistoricProductionProfileCollection.Add(New ItemWeightPair(Of DatabaseProductionProfile)(HistoricalProductionProfile_OfCurrentNode, Node_WeightPair.Value))
                End If

            Next
            ' The field is assigned before population, so readers that reach it during population
            ' see the new, partly filled object.
            m_HistoricalProductionProfile = New DatabaseProductionProfile(ParentModel.HistoricalSpectre, True, True)
            NewHistoricalProductionProfile = m_HistoricalProductionProfile
            With NewHistoricalProductionProfile
                .PopulateFromDatabaseProductionProfilesCollection(Node_WeightPair_HistoricProductionProfileCollection)
                .EntityName = Name
            End With
            If loopIndex > 5 Then Throw New FUTUREException("Looping too many times in ReadHistoricalProductionProfile. " & _
                "Please contact Support - tel 555 0100 or email support@vendor.example. ")
        Loop Until m_HistoricalProductionProfile Is NewHistoricalProductionProfile
    End Sub

    ''' <summary>
    ''' Returns Nothing without a parent model. Inside a forecast run it returns the historical
    ''' profile of the same-named entity in the parent model. Otherwise it reads the profile once
    ''' under a lock and sets the in-process flag only for the duration of the read.
    ''' </summary>
    Public ReadOnly Property HistoricalProductionProfile() As DatabaseProductionProfile
        Get
            If ParentModel Is Nothing Then
                'this will happen during development of classes, or if the object is created from the UI before the parent model is defined(not possible in current UI)
                Return Nothing
            ElseIf ParentModel.MeAsForecastRun IsNot Nothing Then
                'Get the Entity with this name in the appropriate StandardForecast if this is a variant
                Return DirectCast(MeInParentModel_ForEntityInForecastRun, EntityInModelWithForecastProfile).HistoricalProductionProfile
            Else
                SyncLock m_LockOnHistoricalProdProfile
                    If m_HistoricalProductionProfile Is Nothing Then
                        m_InProcessOfReadingHistoricalProdProfile = True
                        ReadHistoricalProductionProfile()
                        m_InProcessOfReadingHistoricalProdProfile = False
                    End If
                End SyncLock
                Return m_HistoricalProductionProfile
            End If
        End Get
    End Property

    ''' <summary>
    ''' Outside forecast runs, builds once under a lock a profile holding the last historical point
    ''' before the model start date; inside a run it returns the value from the same-named entity in
    ''' the parent model.
    ''' </summary>
    Public ReadOnly Property LastHistoricalPriorToStart() As DatabaseProductionProfile
        Get
            If ParentModel.MeAsForecastRun Is Nothing Then
                SyncLock m_LockOnLastHistoricalPriorToStart
                    If m_LastHistoricalPriorToStart Is Nothing Then
                        m_LastHistoricalPriorToStart = New DatabaseProductionProfile
                        m_LastHistoricalPriorToStart.ReadLastDatePointBeforeGivenDate(HistoricalProductionProfile, ParentModel.StartDate, True)
                    End If
                End SyncLock
                Return m_LastHistoricalPriorToStart
            Else
                'Get the Entity with this name in the appropriate StandardForecast if this is a variant
                Return DirectCast(MeInParentModel_ForEntityInForecastRun, EntityInModelWithForecastProfile).LastHistoricalPriorToStart
            End If
        End Get
    End Property

    ''' <summary>
    ''' Maps a table index variable to this entity's start-of-prediction cumulative. Operating days
    ''' come from index 0 of the results profile, and any variable not listed throws.
    ''' </summary>
    Friend ReadOnly Property CumulativeIndexVariableAtPredStart(ByVal IndexVariable As TableIndexVariables) As Double
        Get
            Select Case IndexVariable
                Case TableIndexVariables.ftOil
                    Return CumOilAtPredStart
                Case TableIndexVariables.ftInjectionWater
                    Return CumWaterInjAtPredStart
                Case TableIndexVariables.ftInjectionGas
                    Return CumGasInjAtPredStart
                Case TableIndexVariables.ftProdGas
                    Return CumProdGasAtPredStart
                Case TableIndexVariables.ftOperatingDays
                    Return ResultsProfile.CumulativeOperatingDays(0)
                Case Else
                    Throw New FUTUREException("Unexpected IndexVariable " & IndexVariable.ToString & " in CumulativeIndexVariableAtPredStart. " & _
                        "Please contact Support - tel 555 0100 or email support@vendor.example. ")
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The getter sums each weighted node's index-0 cumulative when the entity uses the sum of
    ''' wells or is outside a forecast run; for example, weights 1 and 0.5 with cumulatives 100 and
    ''' 40 give 120. Otherwise it reads the entity's own results profile. The setter always writes
    ''' the entity's own results profile.
    ''' </summary>
    Private Property CumulativeAtPredStart(ByVal FluidIndex As Integer) As Double
        Get
            If UsesSumOfWellsForProfiles Or ParentModel.MeAsForecastRun Is Nothing Then
                Dim Cum As Double
                For Each Node_WeightPair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodesForHistoricals.InternalDictionary
                    Cum += Node_WeightPair.Value.Item(FluidIndex) * Node_WeightPair.Key.ResultsProfile.RateAndCumulativeArrays(FluidIndex).Cumulative(0)
                Next
                Return Cum
            Else
                Return ResultsProfile.RateAndCumulativeArrays(FluidIndex).Cumulative(0)
            End If
        End Get
        Set(ByVal value As Double)
            ResultsProfile.RateAndCumulativeArrays(FluidIndex).Cumulative(0) = value
        End Set
    End Property

    ''' <summary>
    ''' Setting oil also resets liquid at index 0 to water plus oil; for example, water 50 and oil
    ''' 120 give liquid 170.
    ''' </summary>
    Public Property CumOilAtPredStart() As Double
        Get
            Return CumulativeAtPredStart(DoubleFluidSet.OIL_INDEX)
        End Get
        Set(ByVal value As Double)
            CumulativeAtPredStart(DoubleFluidSet.OIL_INDEX) = value
            ResultsProfile.Liquid.Cumulative(0) = ResultsProfile.Water.Cumulative(0) + value
        End Set
    End Property

    Public Property CumWaterInjAtPredStart() As Double
        Get
            Return CumulativeAtPredStart(DoubleFluidSet.INJECTIONWATER_INDEX)
        End Get
        Set(ByVal value As Double)
            CumulativeAtPredStart(DoubleFluidSet.INJECTIONWATER_INDEX) = value
        End Set
    End Property

    Public Property CumGasInjAtPredStart() As Double
        Get
            Return CumulativeAtPredStart(DoubleFluidSet.INJECTIONGAS_INDEX)
        End Get
        Set(ByVal value As Double)
            CumulativeAtPredStart(DoubleFluidSet.INJECTIONGAS_INDEX) = value
        End Set
    End Property

    Public ReadOnly Property CumTotalGasAtPredStart() As Double
        Get
            Return CumulativeAtPredStart(DoubleFluidSet.TOTALGAS_INDEX)
        End Get
    End Property

    ''' <summary>
    ''' Setting produced gas also sets total gas to the same value and lift gas to zero, so total
    ''' gas equals produced gas at the start.
    ''' </summary>
    Public Property CumProdGasAtPredStart() As Double
        Get
            Return CumulativeAtPredStart(DoubleFluidSet.PRODUCEDGAS_INDEX)
        End Get
        Set(ByVal value As Double)
            CumulativeAtPredStart(DoubleFluidSet.PRODUCEDGAS_INDEX) = value
            CumulativeAtPredStart(DoubleFluidSet.TOTALGAS_INDEX) = value
            CumulativeAtPredStart(DoubleFluidSet.LIFTGAS_INDEX) = 0
        End Set
    End Property

    Public ReadOnly Property CumLiftGasAtPredStart() As Double
        Get
            Return CumulativeAtPredStart(DoubleFluidSet.LIFTGAS_INDEX)
        End Get
    End Property

    ''' <summary>
    ''' Setting water also resets liquid at index 0 to oil plus water, matching the oil setter.
    ''' </summary>
    Public Property CumWaterAtPredStart() As Double
        Get
            Return CumulativeAtPredStart(DoubleFluidSet.WATER_INDEX)
        End Get
        Set(ByVal value As Double)
            CumulativeAtPredStart(DoubleFluidSet.WATER_INDEX) = value
            ResultsProfile.Liquid.Cumulative(0) = ResultsProfile.Oil.Cumulative(0) + value
        End Set
    End Property

    ''' <summary>
    ''' The setter trims the value and refreshes only when the trimmed name differs; for example, "
    ''' W1 " becomes "W1", and no refresh follows if the name was already "W1". Dependants are
    ''' refreshed too.
    ''' </summary>
    Public Overrides Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal Value As String)
            Value = Trim(Value)
            If Value <> Name Then
                MyBase.Name = Value
                RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Drops the cached historical profile and its last-point profile without deleting them, and
    ''' deletes the weighted node set so it is rebuilt. The autofit EUR and liquid-rate arrays are
    ''' not cleared here.
    ''' </summary>
    Public Overridable Sub RequireRefreshOfHistoricalProfileAndWeightedNodesList(ByVal AlsoRefreshDependentProfiles As Boolean)
        m_HistoricalProductionProfile = Nothing
        m_LastHistoricalPriorToStart = Nothing
        If m_WeightedNodes IsNot Nothing Then
            m_WeightedNodes.Delete()
            m_WeightedNodes = Nothing
        End If
        If AlsoRefreshDependentProfiles Then RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()
    End Sub

    ''' <summary>
    ''' Marks every reporting group containing this entity for refresh, including the groups' own
    ''' dependants.
    ''' </summary>
    Protected Overridable Sub RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()
        For Each RG As ReportingGroup In GetReportingGroupsContainingMeInDefinition
            RG.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
        Next
    End Sub

    ''' <summary>
    ''' MaxValue stands for "no historical data known" until SetDateOfFirstHistoricals assigns a
    ''' date.
    ''' </summary>
    Private m_DateOfFirstHistoricals As Date = DateTime.MaxValue
    Protected Sub SetDateOfFirstHistoricals(ByVal DateToSet As Date)
        m_DateOfFirstHistoricals = DateToSet
    End Sub
    ''' <summary>
    ''' Never triggers a read. Inside a forecast run it defers to the same-named entity in the
    ''' parent model. Otherwise, a loaded profile gives its first data date, or MaxValue if it is
    ''' empty or still being read, and an unloaded profile gives the stored date.
    ''' </summary>
    Public ReadOnly Property DateOfFirstHistoricals() As Date
        Get
            If ParentModel.MeAsForecastRun Is Nothing Then
                If m_HistoricalProductionProfile IsNot Nothing Then
                    If Not m_HistoricalProductionProfile.NoDataFound And Not m_InProcessOfReadingHistoricalProdProfile Then
                        Return m_HistoricalProductionProfile.DateOfFirstProductionOrInjectionData
                    Else
                        'When Historical Profile was recently created and is now undergoing being read, or when the profile in the database contains no data
                        Return DateTime.MaxValue
                    End If
                Else
                    Return m_DateOfFirstHistoricals
                End If
            Else
                Return MeInParentModel_ForEntityInForecastRun.AsWellSegment.DateOfFirstHistoricals
            End If
        End Get
    End Property

    ''' <summary>
    ''' Sums each node's active well count multiplied by the entry Value(0.1) of that node's weight
    ''' set.
    ''' </summary>
    Friend Overridable ReadOnly Property ActiveWellCount() As Double
        Get
            Dim total As Double
            For Each Node_Weight_Pair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodes.InternalDictionary
                total += Node_Weight_Pair.Value(0.1) * Node_Weight_Pair.Key.ActiveWellCount
            Next
            Return total
        End Get
    End Property

    ''' <summary>
    ''' Returns False if the active well count is already within the maximum. Otherwise it keeps
    ''' abandoning the node with the lowest non-zero rate per active well, recounting after each
    ''' one, until the count fits or no candidate is left, and then returns True. For example, with
    ''' a maximum of 10, a count of 12 and per-well rates of 50 and 20, the 20 node goes first.
    ''' </summary>
    Friend Overridable Function ApplyMaxWellCount(ByVal MaximumWellCount As Double) As Boolean
        Dim WellCount As Double = ActiveWellCount
        If WellCount <= MaximumWellCount Then
            'Everything is as expected - nothing to do
            Return False
        Else
            While WellCount > MaximumWellCount
                'Determine the Node that has the lowest rate per well
                Dim Node_To_Abandon As Node = Nothing
                Dim LowestRateperWell As Double = Double.MaxValue
                Dim RateperWell As Double
                For Each Node_Weight_Pair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodes.InternalDictionary
                    'Calculate Well Count and Rate per Well in a variable, then cache it immediately to avoid dereferences that repeat the calcualtion over and over
                    Dim NodeWellCount As Double = Node_Weight_Pair.Key.ActiveWellCount
                    ' Nodes without active wells are skipped, which avoids dividing by zero, and
                    ' nodes whose rate per well is zero are never chosen.
                    If NodeWellCount > 0 Then
                        RateperWell = Node_Weight_Pair.Key.LastNonZeroRatesCD(ParentModel.BoePerKscfProdGas) / NodeWellCount
                        If RateperWell <> 0 And RateperWell < LowestRateperWell Then
                            LowestRateperWell = RateperWell
                            Node_To_Abandon = Node_Weight_Pair.Key
                        End If
                    End If
                Next
                ' If every candidate has a zero rate, the loop logs and stops even though the
                ' count still exceeds the maximum; the function still returns True.
                If Node_To_Abandon Is Nothing Then
                    Call New LogEntry With {.AboutEntity = Me, .TextOfEntry = "Unable to identify Nodes to abandon to honor maximum active well count, since all rates are zero."}.WriteAndClear()
                    Exit While
                Else
                    'Note: Ideally we should abandon the Node on the cFRM date (that is, the CurrentDate). However, if we apply the abandonment on the 
                    'cFRM date, the rate will not be zero on the cFRM date. The problem then would be that the rate would be set to zero on the next day (that
                    'is CurrentDate + 1) with no rate at all on the CurrentDate. This would cause discontinuities in the forecast, so we abandon the entity (if the
                    'rate per day was shut in), but leave the rate for the day in place. This will of course revise active and shut-in well counts. Note that
                    'we account for the hasty abandonment in a log entry.
                    Node_To_Abandon.Abandon("Maximum active well count specified in " & Name)
                    ' The well count is recounted from the nodes so the loop condition reflects
                    ' the abandonment.
                    WellCount = ActiveWellCount
                End If
            End While
            Return True
        End If
    End Function

    ''' <summary>
    ''' Uses the run's current time-step index, so it can only be called inside a forecast run.
    ''' </summary>
    Friend Sub UpdateCumulatives()
        UpdateCumulatives(ParentModel.MeAsForecastRun.CurrentTimeStepIndex)
    End Sub

    ''' <summary>
    ''' Adds each node's composition at the previous index, scaled by that node's share of the
    ''' entity's production increment, into the entity's composition. The result is a
    ''' production-weighted average only if the entity's values at that index start at zero. For
    ''' example, an entity gas increment of 100 and a node increment of 40 at weight 1 give a share
    ''' of 0.4, so a node CO2 of 0.05 adds 0.02.
    ''' </summary>
    Friend Overridable Sub UpdateOilAndGasComposition()
        Dim TimeIndex As Integer = ParentModel.MeAsForecastRun.CurrentTimeStepIndex
        ' Skipped when the current step is the last completed one, so the same step is not
        ' accumulated twice.
        If TimeIndex <> ParentModel.MeAsForecastRun.LastCompletedTimeStepIndex Then
            Dim TimeIndexPrevious As Integer = TimeIndex - 1
            Dim GasProductionIncrement As Double = ResultsProfile.ProdGas.Cumulative(TimeIndex) - ResultsProfile.ProdGas.Cumulative(TimeIndexPrevious)
            Dim OilProductionIncrement As Double = ResultsProfile.Oil.Cumulative(TimeIndex) - ResultsProfile.Oil.Cumulative(TimeIndexPrevious)

            For Each Node_Weight_Pair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodes.InternalDictionary
                Dim ProfileForReferenceFluid As DatabaseProductionProfile = Node_Weight_Pair.Key.ResultsProfileForReporting
                Dim ProductionFromWellGasIncrement As Double
                Dim ProductionFromWellOilIncrement As Double
                ' A non-positive entity increment skips the gas components, which also avoids
                ' dividing by zero.
                If GasProductionIncrement > 0 Then
                    ProductionFromWellGasIncrement = Node_Weight_Pair.Value.ProducedGas * (ProfileForReferenceFluid.ProdGas.Cumulative(TimeIndex) - ProfileForReferenceFluid.ProdGas.Cumulative(TimeIndexPrevious)) / GasProductionIncrement
                    If ProductionFromWellGasIncrement > 0 Then
                        With Node_Weight_Pair.Key.ResultsProfile.Composition.CompositionArrays
                            ' CompositionArrays.Item indices 1 to 7 hold C1 to C7.
                            For CI As Integer = 1 To 7
                                ResultsProfile.Composition.CompositionArrays.Item(CI)(TimeIndexPrevious) += (.Item(CI)(TimeIndexPrevious) * ProductionFromWellGasIncrement)
                            Next CI
                            ResultsProfile.Composition.CompositionArrays.Gas_CO2(TimeIndexPrevious) += (.Gas_CO2(TimeIndexPrevious) * ProductionFromWellGasIncrement)
                            ResultsProfile.Composition.CompositionArrays.Gas_N2(TimeIndexPrevious) += (.Gas_N2(TimeIndexPrevious) * ProductionFromWellGasIncrement)
                            ResultsProfile.Composition.CompositionArrays.Gas_H2Sppm(TimeIndexPrevious) += (.Gas_H2Sppm(TimeIndexPrevious) * ProductionFromWellGasIncrement)
                            ResultsProfile.Composition.CompositionArrays.Gas_Other(TimeIndexPrevious) += (.Gas_Other(TimeIndexPrevious) * ProductionFromWellGasIncrement)
                            'Now attend to the gas specific gravity
                            ResultsProfile.Composition.CompositionArrays.Gas_SpecificGravity(TimeIndexPrevious) += (.Gas_SpecificGravity(TimeIndexPrevious) * ProductionFromWellGasIncrement)
                        End With
                    End If
                End If
                ' The oil specific gravity is weighted by oil increments in the same way as the
                ' gas components.
                If OilProductionIncrement > 0 Then
                    'Attend to the Oil Specific Gravity
                    ProductionFromWellOilIncrement = Node_Weight_Pair.Value.Oil * (ProfileForReferenceFluid.Oil.Cumulative(TimeIndex) - ProfileForReferenceFluid.Oil.Cumulative(TimeIndexPrevious)) / OilProductionIncrement
                    If ProductionFromWellOilIncrement > 0 Then _
                        ResultsProfile.Composition.CompositionArrays.Oil_SpecificGravity(TimeIndexPrevious) += (Node_Weight_Pair.Key.ResultsProfile.Composition.CompositionArrays.Oil_SpecificGravity(TimeIndexPrevious) * ProductionFromWellOilIncrement)
                End If


            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds, on first access, the entity with the same name and type in the run of the parent
    ''' standard forecast definition; it is only usable in a variant forecast run.
    ''' </summary>
    Protected ReadOnly Property MeInParentStandardForecast_ForEntityInVariantForecast() As EntityInModelWithForecastProfile
        Get
            If m_MeInParentStandardForecast_ForEntityInVariantForecast Is Nothing Then
                m_MeInParentStandardForecast_ForEntityInVariantForecast = _
                 ParentModel.MeAsForecastRun.ForecastDefinition.ParentStandardForecastDefinition.ForecastRun.EntityFoundFromNameAndType(Name, Me.GetType, False)
            End If
            Return m_MeInParentStandardForecast_ForEntityInVariantForecast
        End Get
    End Property

    ''' <summary>
    ''' Passes the update to each node in the weighted set; the entity does no work of its own here.
    ''' </summary>
    Friend Overridable Sub UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
        For Each Node_WeightPair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodes.InternalDictionary
            Node_WeightPair.Key.UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
        Next
    End Sub

    ''' <summary>
    ''' Adds each node's weighted contribution for the step ending at TimeIndex. Rates and well
    ''' counts are stored at the step's start index and cumulatives at its end index. The entity's
    ''' uptime fraction is then derived from the reference-fluid days its nodes imply.
    ''' </summary>
    Protected Overridable Sub UpdateCumulatives_EntitySpecificPortion(ByVal TimeIndex As Integer)
        Dim TimeIndexPrevious As Integer = TimeIndex - 1
        Dim TotalDaysInCurrentTimeStep As Double = ParentModel.TotalDaysInCurrentTimeStep
        Dim ImpliedTotalDaysInCurrentTimeStep As Double

        Dim UptimeFraction As Double
        ImpliedTotalDaysInCurrentTimeStep = 0.0
        For Each Node_WeightPair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodes.InternalDictionary
            UptimeFraction = Node_WeightPair.Value(0.1)
            With Node_WeightPair.Key
                Dim ProfileForReferenceFluid As DatabaseProductionProfile = .ResultsProfileForReporting
                ' Without rates from cumulatives, weighted node rates are added at the start
                ' index. With it, weighted daily rates times the step length are added onto the
                ' cumulative that UpdateCumulatives has already carried forward. Rate capacity is
                ' added in both modes, with NaN counted as zero.
                If Not Me.ResultsProfile.RatesCalculatedFromCumulatives Then
                    For i As Integer = 0 To 20
                        'Add the impact of this operating node to the overall Entity, weighted on
                        'the basis of the node belonging to the Entity (typically 0 or 1, but could be another number between 0 and 1 for sales based plans). 
                        m_ResultsProfile.RateAndCumulativeArrays(i)(TimeIndexPrevious) += (Node_WeightPair.Value.Item(i) * ProfileForReferenceFluid.RateAndCumulativeArrays(i)(TimeIndexPrevious))
                        m_ResultsProfile.RateAndCumulativeArrays(i).RateCapacity_Add_TreatingNaNasZero(TimeIndexPrevious, Node_WeightPair.Value.Item(i) * ProfileForReferenceFluid.RateAndCumulativeArrays(i).RateCapacity(TimeIndexPrevious))
                    Next i

                Else
                    For i As Integer = 0 To 20
                        'Add the impact of this operating node to the overall Entity, weighted on
                        'the basis of the node belonging to the Entity (typically 0 or 1, but could be another number between 0 and 1 for sales based plans). 
                        m_ResultsProfile.RateAndCumulativeArrays(i).Cumulative(TimeIndex) += (Node_WeightPair.Value.Item(i) * TotalDaysInCurrentTimeStep * .RatesCD.Item(i))
                        m_ResultsProfile.RateAndCumulativeArrays(i).RateCapacity_Add_TreatingNaNasZero(TimeIndexPrevious, Node_WeightPair.Value.Item(i) * ProfileForReferenceFluid.RateAndCumulativeArrays(i).RateCapacity(TimeIndexPrevious))
                    Next i
                End If

                'Cumulate the reference fluid days from each Node.
                Dim CumulativeOfThisNodesReferenceFluidForCurrentTimeStep As Double
                ' Each node contributes step days × weight entry × ReferenceFluidPD to the
                ' reference-fluid days the entity would have at full uptime.
                CumulativeOfThisNodesReferenceFluidForCurrentTimeStep = TotalDaysInCurrentTimeStep * UptimeFraction * .ReferenceFluidPD

                ImpliedTotalDaysInCurrentTimeStep += CumulativeOfThisNodesReferenceFluidForCurrentTimeStep

                'Add the active, shut in and abandoned well counts of the Node, weighted by the UptimeFraction
                m_ResultsProfile.ActiveWells(TimeIndexPrevious) += UptimeFraction * .ResultsProfile.ActiveWells(TimeIndexPrevious)
                m_ResultsProfile.FlowingWells(TimeIndexPrevious) += UptimeFraction * .ResultsProfile.FlowingWells(TimeIndexPrevious)
                m_ResultsProfile.ProducingWells(TimeIndexPrevious) += UptimeFraction * .ResultsProfile.ProducingWells(TimeIndexPrevious)
                m_ResultsProfile.InjectingWells(TimeIndexPrevious) += UptimeFraction * .ResultsProfile.InjectingWells(TimeIndexPrevious)
                m_ResultsProfile.ShutInWells(TimeIndexPrevious) += UptimeFraction * .ResultsProfile.ShutInWells(TimeIndexPrevious)
                m_ResultsProfile.AbandonedWells(TimeIndexPrevious) += UptimeFraction * .ResultsProfile.AbandonedWells(TimeIndexPrevious)

            End With
        Next

        'Calculate the uptime and UptimeFraction
        Dim ReportingImpliedUptime As Double = ResultsProfile.ReferenceFluidActualInPeriod(TimeIndexPrevious)
        Dim UptimeFractionForFacility As Double
        ' For example, 30 days with 60 implied days and 45 actual gives a fraction of 0.75 and
        ' adds 22.5 operating days; if no days are implied, neither value is updated.
        If ImpliedTotalDaysInCurrentTimeStep > 0 Then
            UptimeFractionForFacility = ReportingImpliedUptime / ImpliedTotalDaysInCurrentTimeStep
            'Protect against numerical inaccuracies that could cause the Uptime Fraction for the Entity to exceed 1
            If UptimeFractionForFacility > 1.0 Then UptimeFractionForFacility = 1.0
            'Update the operating days and Uptime Fraction for the Entity
            m_ResultsProfile.CumulativeOperatingDays(TimeIndex) += TotalDaysInCurrentTimeStep * UptimeFractionForFacility     'For consistency with the Oil and Gas Cumulatives, we cumulate Operating days using the TimeIndex
            ResultsProfile.UptimeFraction(TimeIndexPrevious) = UptimeFractionForFacility
        End If
    End Sub

    ''' <summary>
    ''' Replaces this entity's node set, deleting the old one, with entries only for the other
    ''' entity's nodes whose NodeTypeIsBase is set. Each entry is the same-named well segment in
    ''' this model, paired with the original weights.
    ''' </summary>
    Friend Sub CopyWeightedWellMembershipFrom(ByVal AnotherEntity As EntityInModelWithForecastProfile)
        If m_WeightedNodes IsNot Nothing Then m_WeightedNodes.Delete()
        m_WeightedNodes = New WeightedSet(Of Node)
        For Each Node_WeightPair As KeyValuePair(Of Node, DoubleFluidSet) In AnotherEntity.WeightedNodes.InternalDictionary
            Dim Node As Node = Node_WeightPair.Key
            If Node.NodeTypeIsBase Then
                Dim CorrespondingWellSegmentForBase As Well
                CorrespondingWellSegmentForBase = ParentModel.WellSegmentFoundFromName(Node.Name, True)    'Returns nothing in Normal incremental sales mode, where Segments do not change with variation case
                Dim WeightedWell As New ItemWeightPair(Of Node)(CorrespondingWellSegmentForBase, Node_WeightPair.Value)
                m_WeightedNodes.Add(WeightedWell)
            End If
        Next Node_WeightPair
    End Sub

    ''' <summary>
    ''' Throws unless the parent model is an incremental sales forecast, and does nothing when the
    ''' runtime type is exactly Node. For each report step from 0 to NumberOfReportingSteps
    ''' inclusive, it sums the weighted node cumulatives, or their increments, at the step date and
    ''' sets the operating days elapsed since the first step. If the entity is inactive over the
    ''' whole period, the profile is finally marked as having no data.
    ''' </summary>
    Friend Sub CalculateIncrementalSalesReportingProfileFromWells()

        If Not TypeOf ParentModel Is ForecastOfIncrementalSales Then Throw New ApplicationException(ParentModel.Name & " is not an Incremental Sales Forecast. Please contact Support - tel 555 0100 or email support@vendor.example. ")

        'Do NOT use this Method if the Entity is a Node. Nodes have their own profiles from the database, and should not be rebuilt from their underlying wells.
        If Not Me.GetType Is GetType(Node) Then
            'Incremental Sales Profile - Calculated from the sum of the incremental sales profile of the Wells
            'The calculation is simplest when calculating the data up to the following criteria:
            'Date > Incremental Sales Forecast Set Date, and
            'Date > MAX{End Date in the set of actuals or hisotrical data for each well}
            'Because there will not be a step change at the forecast set date, and crucially the incremental forecasts will
            'all agree at the final end date of the well actuals data.
            Dim StartDate As Double = ParentModel.MeAsForecastRun.ReportStepArray(0).ToOADate
            ' Without rates from cumulatives, per-step increments are summed into the rate arrays;
            ' otherwise the cumulative values are summed directly.
            Dim CalculateCumulativeDifferences As Boolean = Not ParentModel.MeAsForecastRun.IsRatesCalculatedFromCumulatives

            For ReportStepIndex As Integer = 0 To ParentModel.MeAsForecastRun.NumberOfReportingSteps

                Me.ReportingProfile.Dates(ReportStepIndex) = ParentModel.MeAsForecastRun.ReportStepArray(ReportStepIndex)

                Dim FinishDate As Double = ParentModel.MeAsForecastRun.ReportStepArray(ReportStepIndex).ToOADate

                For Each Node_WellPairing As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodes.InternalDictionary
                    Dim Node As Node = Node_WellPairing.Key
                    Dim NodeReportingProfile As DatabaseProductionProfile = Node.ResultsProfileForReporting
                    'Add the impacts of this well on the report time step for this entity
                    For FluidIndex As Integer = 0 To 20
                        If CalculateCumulativeDifferences Then
                            'Sum up the dF using ReportingProfileForReporting, then generating Cumulatives within that instance of ReportingProfile below
                            Me.ReportingProfile.RateAndCumulativeArrays(FluidIndex)(ReportStepIndex) += Node_WellPairing.Value.Item(FluidIndex) * NodeReportingProfile.CumulativesAsXYfnsOfTime(FluidIndex).dF(FinishDate, False, True)
                        Else
                            Me.ReportingProfile.RateAndCumulativeArrays(FluidIndex).Cumulative(ReportStepIndex) += Node_WellPairing.Value.Item(FluidIndex) * NodeReportingProfile.CumulativesAsXYfnsOfTime(FluidIndex).f(FinishDate, False, True, Double.NaN)
                        End If
                    Next FluidIndex
                Next Node_WellPairing

                ' For example, a first step of 1 January and a step of 31 January give 30
                ' operating days.
                Me.ReportingProfile.CumulativeOperatingDays(ReportStepIndex) = FinishDate - StartDate
            Next ReportStepIndex

            Me.ReportingProfile.SetToNoDataFoundIfInactiveOverWholePeriod()
        End If
    End Sub

    ''' <summary>
    ''' Inside a forecast run, sizes the results profile to the calculation steps and the reporting
    ''' profile to the reporting steps, then reads the start cumulatives; entities using the sum of
    ''' wells are skipped.
    ''' </summary>
    Public Overridable Sub Initialise()
        If Not UsesSumOfWellsForProfiles Then
            ResultsProfile.ReDimArrays(ParentModel.MeAsForecastRun.NumberOfCalculationSteps, False)
            ReportingProfile.ReDimArrays(ParentModel.MeAsForecastRun.NumberOfReportingSteps, False)

            ReadCumsAtPredStartFromHist()
        End If
    End Sub

    ''' <summary>
    ''' Inside a forecast run, index-0 cumulatives are copied from the same-named entity in the
    ''' parent model. Outside a run, a well takes them from its historical cumulatives at the model
    ''' start date, or zeros if it has no data, and any other entity sums its weighted nodes.
    ''' </summary>
    Public Overridable Sub ReadCumsAtPredStartFromHist()
        If ParentModel.MeAsForecastRun IsNot Nothing Then
            'In Forecast Runs, the cumualtives at prediction start are read directly from the parent standard run (StandardForecast case)
            'or from the incrementally revised changes that are maintained in VariantForecasts
            With DirectCast(MeInParentModel_ForEntityInForecastRun, EntityInModelWithForecastProfile).ResultsProfile
                ResultsProfile.Oil.Cumulative(0) = .Oil.Cumulative(0)
                ResultsProfile.TotalGas.Cumulative(0) = .TotalGas.Cumulative(0)
                ResultsProfile.Water.Cumulative(0) = .Water.Cumulative(0)
                ResultsProfile.InjectionGas.Cumulative(0) = .InjectionGas.Cumulative(0)
                ResultsProfile.InjectionWater.Cumulative(0) = .InjectionWater.Cumulative(0)
                ResultsProfile.CumulativeOperatingDays(0) = .CumulativeOperatingDays(0)
                ResultsProfile.LiftGas.Cumulative(0) = .LiftGas.Cumulative(0)
                ResultsProfile.ProdGas.Cumulative(0) = .ProdGas.Cumulative(0)
                ResultsProfile.Liquid.Cumulative(0) = .Liquid.Cumulative(0)
            End With
        Else
            'For the incremental sales case, the start value for well cumulatives is the value of last historical at prediction start
            'This differs from the incremental revision case, where it is the Incremental Revision at Run Start Date
            If Not TypeOf Me Is Well Then
                'Cumulatives at Start Date for each fluid type are the sum of cumualtives of all wells, weighted on the basis of how the Entity covers wells
                ResultsProfile.Oil.Cumulative(0) = 0
                ResultsProfile.TotalGas.Cumulative(0) = 0
                ResultsProfile.Water.Cumulative(0) = 0
                ResultsProfile.InjectionGas.Cumulative(0) = 0
                ResultsProfile.InjectionWater.Cumulative(0) = 0
                'Operating days are measured from the start of the forecast
                ResultsProfile.CumulativeOperatingDays(0) = 0
                ResultsProfile.LiftGas.Cumulative(0) = 0
                ResultsProfile.ProdGas.Cumulative(0) = 0
                ResultsProfile.Liquid.Cumulative(0) = 0
                For Each Node_WeightPair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodesForHistoricals.InternalDictionary
                    'For Each fluid index
                    Dim CurrentNodeInThisLoop As Node = Node_WeightPair.Key
                    ResultsProfile.Oil.Cumulative(0) += CurrentNodeInThisLoop.ResultsProfile.Oil.Cumulative(0) * Node_WeightPair.Value.Oil
                    ResultsProfile.TotalGas.Cumulative(0) += CurrentNodeInThisLoop.ResultsProfile.TotalGas.Cumulative(0) * Node_WeightPair.Value.TotalGas
                    ResultsProfile.Water.Cumulative(0) += CurrentNodeInThisLoop.ResultsProfile.Water.Cumulative(0) * Node_WeightPair.Value.Water
                    ResultsProfile.InjectionGas.Cumulative(0) += CurrentNodeInThisLoop.ResultsProfile.InjectionGas.Cumulative(0) * Node_WeightPair.Value.InjectionGas
                    ResultsProfile.InjectionWater.Cumulative(0) += CurrentNodeInThisLoop.ResultsProfile.InjectionWater.Cumulative(0) * Node_WeightPair.Value.InjectionWater
                    ResultsProfile.LiftGas.Cumulative(0) += CurrentNodeInThisLoop.ResultsProfile.LiftGas.Cumulative(0) * Node_WeightPair.Value.LiftGas
                    ResultsProfile.ProdGas.Cumulative(0) += CurrentNodeInThisLoop.ResultsProfile.ProdGas.Cumulative(0) * Node_WeightPair.Value.ProducedGas

                Next
                'Liquid Cumulative determined as Oil plus Water
                ResultsProfile.Liquid.Cumulative(0) = ResultsProfile.Oil.Cumulative(0) + ResultsProfile.Water.Cumulative(0)
                'Total gas is raised to be at least the produced gas
                If ResultsProfile.TotalGas.Cumulative(0) < ResultsProfile.ProdGas.Cumulative(0) Then ResultsProfile.TotalGas.Cumulative(0) = ResultsProfile.ProdGas.Cumulative(0)

            Else
                'Cumulatives at Start Date for each fluid type are based on the Cumulatives at Start Date that are maintained by the HistoricalProductionSeries
                If HistoricalProductionProfile.NoDataFound Then
                    'Populate zeros to Oil, Gas and Water Cumulatives at predition start.
                    ResultsProfile.Oil.Cumulative(0) = 0
                    ResultsProfile.TotalGas.Cumulative(0) = 0
                    ResultsProfile.Water.Cumulative(0) = 0
                    ResultsProfile.InjectionGas.Cumulative(0) = 0
                    ResultsProfile.InjectionWater.Cumulative(0) = 0
                    'Operating days are measured from the start of the forecast
                    ResultsProfile.CumulativeOperatingDays(0) = 0
                    ResultsProfile.LiftGas.Cumulative(0) = 0
                    ResultsProfile.ProdGas.Cumulative(0) = 0
                    ResultsProfile.Liquid.Cumulative(0) = 0
                Else
                    ' Each cumulative is read from the historical cumulatives at the start date of
                    ' the model's time steps.
                    Dim ModelStartDate As Date = ParentModel.TimeSteps.StartDate
                    Dim ModelStartOADate As Double = ModelStartDate.ToOADate
                    Dim SetOfCumulativesOrRatesAsXYfns As SetOfCumulativesOrRatesAsXYfns = Me.HistoricalProductionProfile.CumulativesAsXYfnsOfTime
                    With SetOfCumulativesOrRatesAsXYfns
                        'For Each Fluid type
                        ResultsProfile.Oil.Cumulative(0) = .Oil.f(ModelStartOADate, True, True, Double.NaN)
                        ResultsProfile.TotalGas.Cumulative(0) = .TotalGas.f(ModelStartOADate, True, True, Double.NaN)
                        ResultsProfile.Water.Cumulative(0) = .Water.f(ModelStartOADate, True, True, Double.NaN)
                        ResultsProfile.InjectionGas.Cumulative(0) = .InjectionGas.f(ModelStartOADate, True, True, Double.NaN)
                        ResultsProfile.InjectionWater.Cumulative(0) = .InjectionWater.f(ModelStartOADate, True, True, Double.NaN)
                        'Operating days are measured from the start of the forecast
                        ResultsProfile.CumulativeOperatingDays(0) = .OperatingDays.f(ModelStartOADate, True, True, Double.NaN)
                        ResultsProfile.LiftGas.Cumulative(0) = .LiftGas.f(ModelStartOADate, True, True, Double.NaN)
                        ResultsProfile.ProdGas.Cumulative(0) = .ProducedGas.f(ModelStartOADate, True, True, Double.NaN)
                        ResultsProfile.Liquid.Cumulative(0) = .Liquid.f(ModelStartOADate, True, True, Double.NaN)
                    End With
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns a new list on every access; it is empty unless a subclass makes the entity
    ''' assignable to reporting groups.
    ''' </summary>
    Public ReadOnly Property GetReportingGroupsContainingMeInDefinition() As List(Of ReportingGroup)
        Get
            Dim ListOfContainingReportingGroups As New List(Of ReportingGroup) 'The ReportingGroups containing this well. Output as the value of the methods.
            If IsAssignableToReportingGroup Then
                'Identify those ReportingGroups that contain this entity
                For Each ReportingGroup As ReportingGroup In ParentModel.ReportingGroups
                    If ReportingGroup.ContainsEntity(Me) Then ListOfContainingReportingGroups.Add(ReportingGroup)
                Next ReportingGroup
            End If
            Return ListOfContainingReportingGroups
        End Get
    End Property

    ''' <summary>
    ''' Returns a new list of the model's curbs whose EntityForModification is this entity.
    ''' </summary>
    Public ReadOnly Property GetCurbsActingOnMe() As List(Of Curb)
        Get
            Dim ListOfCurbsForMe As New List(Of Curb)
            For Each C As Curb In ParentModel.Curbs
                If C.EntityForModification Is Me Then ListOfCurbsForMe.Add(C)
            Next
            Return ListOfCurbsForMe
        End Get
    End Property

    Protected Overridable ReadOnly Property IsAssignableToReportingGroup() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Copies the current value of each of the 21 rate expressions into RatesCD. When composition
    ''' is tracked, it also reads each component rate and rebuilds the gas component sum from CO2,
    ''' H2S, other, N2 and C1 to C7.
    ''' </summary>
    Public Overridable Sub ReadSolutionValuesFromVariablesAndExpressions()
        For i = 0 To 20
            RatesCD.Item(i) = RateExpressions(i).CurrentValue(True)
        Next
        If ParentModel.TrackOilAndGasComposition Then
            CO2CD = RateCompositionExpressions.CO2.CurrentValue(True)
            SumOfGasComponentsCD = CO2CD
            H2SCD = RateCompositionExpressions.H2S.CurrentValue(True)
            SumOfGasComponentsCD += H2SCD
            OtherCD = RateCompositionExpressions.Other.CurrentValue(True)
            SumOfGasComponentsCD += OtherCD
            N2CDRate = RateCompositionExpressions.N2.CurrentValue(True)
            SumOfGasComponentsCD += N2CDRate
            CiCDRate(1) = RateCompositionExpressions.C1.CurrentValue(True)
            CiCDRate(2) = RateCompositionExpressions.C2.CurrentValue(True)
            CiCDRate(3) = RateCompositionExpressions.C3.CurrentValue(True)
            CiCDRate(4) = RateCompositionExpressions.C4.CurrentValue(True)
            CiCDRate(5) = RateCompositionExpressions.C5.CurrentValue(True)
            CiCDRate(6) = RateCompositionExpressions.C6.CurrentValue(True)
            CiCDRate(7) = RateCompositionExpressions.C7.CurrentValue(True)
            For i = 1 To 7
                SumOfGasComponentsCD += CiCDRate(i)
            Next
            GasMassCDRate = RateCompositionExpressions.GasMass.CurrentValue(True)
            OilMassCDRate = RateCompositionExpressions.OilMass.CurrentValue(True)
        End If
    End Sub

    ''' <summary>
    ''' Takes the rates at the given index from a stored profile. When composition is tracked and
    ''' present, component rates are the stored fractions times the produced gas rate, and oil mass
    ''' is the oil specific gravity times the oil rate.
    ''' </summary>
    Friend Overridable Sub ReadSolutionValuesFromDatabaseProfile(ByVal DbProfile As DatabaseProductionProfile, ByVal IndexOfStartOfInterval As Integer)
        For i = 0 To 20
            RatesCD.Item(i) = DbProfile.RateAndCumulativeArrays(i)(IndexOfStartOfInterval)
        Next
        If ParentModel.TrackOilAndGasComposition And DbProfile.Composition IsNot Nothing Then
            With DbProfile.Composition.CompositionArrays
                CO2CD = .Gas_CO2(IndexOfStartOfInterval) * RatesCD.ProducedGas
                ' H2S is stored in ppm, hence the 0.000001 factor; for example, 200 ppm at a gas
                ' rate of 1,000 gives 0.2.
                H2SCD = 0.000001 * .Gas_H2Sppm(IndexOfStartOfInterval) * RatesCD.ProducedGas
                OtherCD = .Gas_Other(IndexOfStartOfInterval) * RatesCD.ProducedGas
                N2CDRate = .Gas_N2(IndexOfStartOfInterval) * RatesCD.ProducedGas
                CiCDRate(1) = .Gas_C1(IndexOfStartOfInterval) * RatesCD.ProducedGas
                CiCDRate(2) = .Gas_C2(IndexOfStartOfInterval) * RatesCD.ProducedGas
                CiCDRate(3) = .Gas_C3(IndexOfStartOfInterval) * RatesCD.ProducedGas
                CiCDRate(4) = .Gas_C4(IndexOfStartOfInterval) * RatesCD.ProducedGas
                CiCDRate(5) = .Gas_C5(IndexOfStartOfInterval) * RatesCD.ProducedGas
                CiCDRate(6) = .Gas_C6(IndexOfStartOfInterval) * RatesCD.ProducedGas
                CiCDRate(7) = .Gas_C7(IndexOfStartOfInterval) * RatesCD.ProducedGas
                GasMassCDRate = .Gas_SpecificGravity(IndexOfStartOfInterval) * RatesCD.ProducedGas
                OilMassCDRate = .Oil_SpecificGravity(IndexOfStartOfInterval) * RatesCD.Oil
                SumOfGasComponentsCD = CO2CD + H2SCD + OtherCD + N2CDRate
                For i = 1 To 7
                    SumOfGasComponentsCD += CiCDRate(i)
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Does nothing for entities using the sum of wells. A variant copies its cumulatives at
    ''' TimeIndex from its standard-forecast counterpart; otherwise they are carried forward from
    ''' TimeIndex - 1, so TimeIndex must be at least 1. Node contributions and, when tracked,
    ''' composition are then added.
    ''' </summary>
    Friend Sub UpdateCumulatives(ByVal TimeIndex As Integer)
        If Not UsesSumOfWellsForProfiles Then
            If ParentModel.MeAsForecastRun.ForecastDefinition.IsVariant Then
                'This is simple in a forecast variant - source the cumulatives from the base Forecast.
                ResultsProfile.ReadCumulativesAtSingleIndex(MeInParentStandardForecast_ForEntityInVariantForecast.ResultsProfile, TimeIndex)
            Else
                'The base-case Node cumulatives adopt those from the previous time index at the start of the UpdateCumulatives process
                For i = 0 To 20
                    ResultsProfile.RateAndCumulativeArrays(i).Cumulative(TimeIndex) = ResultsProfile.RateAndCumulativeArrays(i).Cumulative(TimeIndex - 1)
                Next
                ResultsProfile.CumulativeOperatingDays(TimeIndex) = ResultsProfile.CumulativeOperatingDays(TimeIndex - 1)
            End If

            'Update cumulatives that are calculated based on the assumption that OverallEntity.CumOilAtTimeiMinus1_Cap = Sum for all WeightedNodes of 
            'Node.ResultsProfile.Oil.Cumulative(TimeIndexPrevious) * OilWeight
            UpdateCumulatives_EntitySpecificPortion(TimeIndex)
            If ParentModel.TrackOilAndGasComposition Then UpdateOilAndGasComposition()
        End If
    End Sub

    Public ReadOnly Property ResultsProfile() As DatabaseProductionProfile
        Get
            Return m_ResultsProfile
        End Get
    End Property
    Public ReadOnly Property ReportingProfile() As DatabaseProductionProfile
        Get
            Return m_ReportingProfile
        End Get
    End Property

    ''' <summary>
    ''' Advances the report-step index and copies the range from the run's previous report step to
    ''' its current time step from ResultsProfileForReporting into that report step, doing the same
    ''' for composition when it is tracked.
    ''' </summary>
    Friend Overridable Sub UpdateReportingProfile()
        If Not UsesSumOfWellsForProfiles Then
            m_CurrentReportStepIndex += 1

            Dim runThisRun As ForecastRun = ParentModel.MeAsForecastRun
            ReportingProfile.ReadSingleStepFromAnotherProfile(ResultsProfileForReporting, runThisRun.PreviousReportStepIndex,
                                                             runThisRun.CurrentTimeStepIndex, m_CurrentReportStepIndex)
            If runThisRun.TrackOilAndGasComposition Then
                ReportingProfile.Composition.ReadSingleStepFromAnotherProfile(ResultsProfileForReporting.Composition,
                                                                         runThisRun.PreviousReportStepIndex,
                                                                         runThisRun.CurrentTimeStepIndex,
                                                                         m_CurrentReportStepIndex)
            End If
        End If
    End Sub

    Friend Sub TrimReportingProfile()
        ' For example, 12 report steps written (index 11) plus 3 history steps give an upper bound
        ' of 14, which is 15 entries.
        If Not UsesSumOfWellsForProfiles Then ReportingProfile.ReDimArrays(m_CurrentReportStepIndex + NumberOfCalculatedHistorySteps, True)
    End Sub

    ''' <summary>
    ''' Index of the last report step written, or -1 before the first UpdateReportingProfile call.
    ''' </summary>
    Friend ReadOnly Property CurrentUpperBoundOnReportStepsWithData() As Integer
        Get
            Return m_CurrentReportStepIndex
        End Get
    End Property

    ''' <summary>
    ''' Writes one time step of results; DirectCast throws if the parent model is not a ForecastRun.
    ''' </summary>
    Friend Overridable Sub WriteResultsToDatabase_Uncompressed()
        With DirectCast(ParentModel, ForecastRun)
            ResultsProfileForReporting.WriteSingleTimeStepToDatabase(.ID, .PreviousReportStepIndex, .SqlInsertStringForProdProfile, .CurrentTimeStepIndex)
        End With
    End Sub

    ''' <summary>
    ''' Writes the whole reporting profile as arrays under the run's ID, in contrast to the
    ''' single-step uncompressed write.
    ''' </summary>
    Friend Sub WriteResultsToDatabase_Compressed()
        With DirectCast(ParentModel, ForecastRun)
            ReportingProfile.WriteArraysToDatabase(.ID, .SqlInsertStringForProfileArrays)
        End With
    End Sub

    ''' <summary>
    ''' Writes the well-membership rows after the base class's properties.
    ''' </summary>
    Friend Overrides Sub WritePropertiesToDatabase(ByVal Database As FUTUREDatabase, ByVal RunID As String)
        MyBase.WritePropertiesToDatabase(Database, RunID)
        WriteWellMembershipToDatabase(Database, RunID)
    End Sub

    ''' <summary>
    ''' Writes one row per node in WeightedNodesForHistoricals, with the run, this entity's name,
    ''' the node's name and five fluid shares taken from its weight set.
    ''' </summary>
    Private Sub WriteWellMembershipToDatabase(ByVal Database As FUTUREDatabase, ByVal RunID As String)
        Dim SQLInsertion As SqlInsertion = Database.SqlInsertionForWellMembership
        With SQLInsertion
            .ChangeValue("Run", RunID)
            .ChangeValue("NodeOrGroup", Name)
            For Each Node_Weightpair As KeyValuePair(Of Node, DoubleFluidSet) In WeightedNodesForHistoricals.InternalDictionary
                ' Each key is a Node, and its Name is written as the well.
                .ChangeValue("Well", Node_Weightpair.Key.Name)
                .ChangeValue("ShareOfOil", Node_Weightpair.Value.Oil)
                .ChangeValue("ShareOfGas", Node_Weightpair.Value.ProducedGas)
                .ChangeValue("ShareOfTotalGas", Node_Weightpair.Value.TotalGas)
                .ChangeValue("ShareOfLiftGas", Node_Weightpair.Value.LiftGas)
                .ChangeValue("ShareOfWater", Node_Weightpair.Value.Water)
                .SubmitCurrentValuesToGroup()
            Next
        End With
    End Sub

    ''' <summary>
    ''' Describes the membership table's columns; the five share fields default to 1.0.
    ''' </summary>
    Friend Shared Function GetSqlInsertionForWellMembership(ByVal ForDatabase As FUTUREDatabase) As FUTURES.Core.SqlInsertion
        Dim SQLInsertion As SqlInsertion = New SqlInsertion(ForDatabase)
        With SQLInsertion
            .TableName = "WellsFlowingToNodeOrGroup"
            .AddField("Run", Nothing, FutureDataType.ftString)
            .AddField("NodeOrGroup", Nothing, FutureDataType.ftString)
            .AddField("Well", Nothing, FutureDataType.ftString)
            .AddField("ShareOfOil", 1.0, FutureDataType.ftDouble)
            .AddField("ShareOfGas", 1.0, FutureDataType.ftDouble)
            .AddField("ShareOfTotalGas", 1.0, FutureDataType.ftDouble)
            .AddField("ShareOfLiftGas", 1.0, FutureDataType.ftDouble)
            .AddField("ShareOfWater", 1.0, FutureDataType.ftDouble)
        End With
        Return SQLInsertion
    End Function

    ''' <summary>
    ''' Source profile for reporting, single-step writes and composition increments; it is the
    ''' results profile unless a subclass overrides it.
    ''' </summary>
    Public Overridable ReadOnly Property ResultsProfileForReporting() As DatabaseProductionProfile
        Get
            Return ResultsProfile
        End Get
    End Property

End Class
