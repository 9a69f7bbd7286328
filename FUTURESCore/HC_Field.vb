#Region "HC Composition"


''' <summary>
''' A generic class that holds the hydrocarbon composition (by time, where applicable) of Gas and Oil holders (i.e. HCField, reservoir, hydrocarbon accumulation, development well, etc).
''' It is agnostic to "HC Phase" and "HC Type" (my previous attempt to rename HC Phase to HC Type went wrong and was reverted to using HC Phase Everywhere instead, so I've put this comment here to remind myself of that)
''' </summary>
Public MustInherit Class HCComposition
    Private m_ParentEntity As Entity
    ''' <summary>
    ''' Only drops the parent reference. After this, NumberOfCalcSteps and Initialise can no
    ''' longer reach the model.
    ''' </summary>
    Sub Delete()
        m_ParentEntity = Nothing
    End Sub
    Public ReadOnly Property ParentEntity As Entity
        Get
            Return m_ParentEntity
        End Get
    End Property
    Public Sub New(Parent_Entity As Entity)
        m_ParentEntity = Parent_Entity
    End Sub
    Protected ReadOnly Property NumberOfCalcSteps As Integer
        Get
            ' The parent must be an EntityInModelWithForecastProfile with a ParentModel. Any
            ' other parent type makes CType throw InvalidCastException, and a Nothing parent
            ' (after Delete) fails on ParentModel.
            Return CType(ParentEntity, EntityInModelWithForecastProfile).ParentModel.MeAsForecastRun.NumberOfCalculationSteps
        End Get
    End Property

End Class


''' <summary>
''' Holds the composition of a hydrocarbon accumulation/reservoir etc
''' </summary>
Public Class GasComposition
    Inherits HCComposition

    ''' <summary>
    ''' The seven step-0 defaults sum to 1.0 (0.8 + 0.1 + 0.05 + 0.02 + 0.01 + 0.01 + 0.01), so
    ''' with no CO2, H2S or N2 set, Other(0) is 0.
    ''' </summary>
    Public Sub New(Parent_Entity As Entity)
        MyBase.New(Parent_Entity)
        'Set standard default values.
        'These should never be used per se as the intention is that users will set alternate values where applicable which then propagate to lower entities etc
        'Effectively these are the "final default values" so should be sensible
        m_C(1, 0) = 0.8
        m_C(2, 0) = 0.1
        m_C(3, 0) = 0.05
        m_C(4, 0) = 0.02
        m_C(5, 0) = 0.01
        m_C(6, 0) = 0.01
        m_C(7, 0) = 0.01
        ' Written to the field directly, so it bypasses the clamp in SpecificGravity; 0.76
        ' lies inside that range anyway.
        m_SpecificGravity(0) = 0.76
    End Sub

    ''' <summary>
    ''' Hydrocarbon percentage by mass. Hydrocarbon index of 1 is mmethane. 2 is ethane etc
    ''' Not necessarily a proper C7+ but whatever comprises C7+ (i.e. all HC that aren't C1-6), e.g. heptane etc
    ''' </summary>
    ''' <summary>Hydrocarbon index of each component, for C(Component.C1, step) etc.</summary>
    Public Enum Component
        C1 = 1 : C2 : C3 : C4 : C5 : C6 : C7plus
    End Enum
    Default Property C(HydrocarbonIndex As Integer, TimeStepIndex As Integer) As Double
        Get
            ' Only the component index is checked here. An out-of-range TimeStepIndex surfaces
            ' as IndexOutOfRangeException from the array, and component index 0 exists in the
            ' array but is never reachable through this property.
            If HydrocarbonIndex > 7 Or HydrocarbonIndex < 1 Then Err.Raise(7000, " GasComposition", "The hydrocarbon index must between 1 (methane) and 7 (C7+ components, heptane etc)")
            Return m_C(HydrocarbonIndex, TimeStepIndex)
        End Get
        Set
            If HydrocarbonIndex > 7 Or HydrocarbonIndex < 1 Then Err.Raise(7000, " GasComposition", "The hydrocarbon index must between 1 (methane) and 7 (C7+ components, heptane etc)")
            m_C(HydrocarbonIndex, TimeStepIndex) = Value
        End Set
    End Property
    ''' <summary>
    ''' Dimensions are component (0 to 7) and time step; only step 0 exists until Initialise.
    ''' </summary>
    Private m_C(7, 0) As Double


    Public Property H2S(Optional TimeStepIndex As Integer = 0) As Double
        Get
            Return m_H2S(TimeStepIndex)
        End Get
        Set(Value As Double)
            m_H2S(TimeStepIndex) = Value
        End Set
    End Property


    Public Property CO2(Optional TimeStepIndex As Integer = 0) As Double
        Get
            Return m_CO2(TimeStepIndex)
        End Get
        Set(Value As Double)
            m_CO2(TimeStepIndex) = Value
        End Set
    End Property


    Public Property N2(Optional TimeStepIndex As Integer = 0) As Double
        Get
            Return m_N2(TimeStepIndex)
        End Get
        Set(Value As Double)
            m_N2(TimeStepIndex) = Value
        End Set
    End Property

    ''' <summary>
    ''' The proportion of the gas composition (by mass) that is non HC, which currently at least can only mean H2S, CO2 and N2
    ''' </summary>
    Public ReadOnly Property Other(Optional TimeStepIndex As Integer = 0) As Double
        Get
            Dim I As Integer
            Dim sng As Double
            sng = 1.0#
            For I = 1 To 7
                sng = sng - m_C(I, TimeStepIndex)
            Next
            sng = sng - CO2(TimeStepIndex) - H2S(TimeStepIndex) - N2(TimeStepIndex)
            ' The remainder after the seven components and CO2, H2S and N2 is clamped.
            ' Anything at or below 1e-6, including a negative remainder when the parts add to
            ' more than 1, is returned as 0. E.g. components summing to 0.9 with CO2 at 0.05
            ' gives 0.05.
            If sng <= 0.000001 Then sng = 0.0#

            Return sng
        End Get
    End Property

    Public Property SpecificGravity(Optional TimeStepIndex As Integer = 0) As Double
        Get
            Dim lValue As Double
            lValue = m_SpecificGravity(TimeStepIndex)
            ' The 0.85 fallback applies to step 0 only; a zero at any later step is returned
            ' as 0.
            If TimeStepIndex = 0 And lValue = 0.0# Then lValue = 0.85
            Return lValue
        End Get
        Set(Value As Double)
            If Value > 1.1 Then Value = 1.1
            ' Stored values are clamped to 0.55..1.1, e.g. 1.3 is stored as 1.1 and 0.4 as
            ' 0.55, so a zero is never stored through this setter.
            If Value < 0.55 Then Value = 0.55
            m_SpecificGravity(TimeStepIndex) = Value
        End Set
    End Property


    ''' <summary>
    ''' mmol/KG
    ''' </summary>
    Private m_H2S(0) As Double

    Private m_CO2(0) As Double
    Private m_N2(0) As Double

    Private m_SpecificGravity(0) As Double
    Private m_ParentEntity As Entity
    ''' <summary>
    ''' Must run before any time step above 0 is read or written, otherwise the property access
    ''' throws IndexOutOfRangeException. It reads NumberOfCalcSteps, so it needs the parent to
    ''' still be set.
    ''' </summary>
    Friend Sub Initialise()
        Dim I As Integer
        I = NumberOfCalcSteps
        ' VB's ReDim Preserve can only resize the last dimension, which is why the time step
        ' is the second index. The component dimension stays 0 to 7 and the step-0 defaults
        ' survive. Each array ends with NumberOfCalcSteps + 1 entries, and steps 1 onward
        ' start at zero.
        ReDim Preserve m_C(7, I)
        ReDim Preserve m_H2S(I)
        ReDim Preserve m_CO2(I)
        ReDim Preserve m_N2(I)
        ReDim Preserve m_SpecificGravity(I)
    End Sub

End Class

Public Class OilComposition
    Inherits HCComposition


    ''' <summary>
    ''' Sgp
    ''' Imperial
    ''' </summary>
    Default Public Property OilDensityAtSurface_API(TimeStepIndex As Integer) As Double
        Get
            Dim lValue As Double
            ' Density is stored in metric only. This getter converts to field units on every
            ' read, so the API value is derived, not kept separately.
            lValue = ConversionUtilities.ConvertUnit(m_OilDensityAtSurface_Metric(TimeStepIndex), PhysicalQuantityList.ftOilDensity, UnitsSystem.ftMetric, UnitsSystem.ftField)
            If Math.Abs(lValue) < 0.0000000001 Then
                lValue = 0.0
            End If
            ' Converted values above 200 are reported as 0, as are magnitudes under 1e-10, so
            ' callers get 0 both for no data and for out-of-range results.
            If lValue > 200.0 Then
                lValue = 0.0 'Arbitrary, just to plug an error
            End If
            Return lValue
        End Get
        Set(ByVal value As Double)
            m_OilDensityAtSurface_Metric(TimeStepIndex) = ConversionUtilities.ConvertUnit(value, PhysicalQuantityList.ftOilDensity, UnitsSystem.ftField, UnitsSystem.ftMetric)
        End Set
    End Property

    Public Property OilDensityAtSurface_Metric(TimeStepIndex As Integer) As Double
        Get
            Return m_OilDensityAtSurface_Metric(TimeStepIndex)
        End Get
        Set(value As Double)
            m_OilDensityAtSurface_Metric(TimeStepIndex) = value
        End Set
    End Property
    Private m_OilDensityAtSurface_Metric(0) As Double

    Friend Sub Initialise()
        ' Preserve keeps the step-0 default; later steps start at zero metric density.
        ReDim Preserve m_OilDensityAtSurface_Metric(NumberOfCalcSteps)
    End Sub
    Public Sub New(Parent_Entity As Entity)
        MyBase.New(Parent_Entity)
        ' Goes through the API setter, so the 30 API default is stored at step 0 as its metric
        ' equivalent. It does not use NumberOfCalcSteps, so it works before Initialise.
        Me.OilDensityAtSurface_API(0) = 30.0 'Just set a very basic default - better than nothing. Note that oils with high percentages of condensate can be much higher e.g. 40 API
    End Sub
End Class

#End Region

#Region "HCField Class"


''' <summary>
''' Represents a HC field (for which recoverable reserves and rates are essentially summed from the lower groups (reservoirs)). Many uses but one primary use is as the focus to present reservoirs/wells etc in the Excel ForecastWells tab etc
''' </summary>
Public Class HCField
    Inherits EntityInModelWithForecastProfile
    Implements IEntityWithProbabilityDistribution

    Private m_ReservesDistribution As RandomVariable
    Private m_RatesDistribution As RandomVariable
    Private m_DurationsDistribution As RandomVariable

    Public Sub New()
        'Dummy Deliberately
    End Sub
    Protected Overrides ReadOnly Property IsAssignableToReportingGroup As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns a list of children in order accessed on NPV
    ''' </summary>
    Public Overrides ReadOnly Property SubEntities As List(Of EntityInModel)
        Get
            Dim ReturnArray As New List(Of EntityInModel)
            ' Each reservoir is followed directly by its own wells, so reservoirs A and B
            ' yield A, A's wells, B, B's wells.
            For Each Res As Reservoir In Reservoirs
                ReturnArray.Add(Res)
                ReturnArray.AddRange(Res.WellSegments)
            Next
            Return ReturnArray


        End Get
    End Property
    Public Overrides ReadOnly Property SubProfilesInFirstGeneration As List(Of EntityInModelWithForecastProfile)
        Get
            Dim ReturnList As New List(Of EntityInModelWithForecastProfile)
            ReturnList.AddRange(Reservoirs)

            Return ReturnList
        End Get
    End Property

    Friend Overrides ReadOnly Property CollectionOfParentModel As IList
        Get
            Return ParentModel.HCFields
        End Get
    End Property
    ''' <summary>
    ''' Reservoir reserves will be assigned in some way to the wells. Reservoirs with no children wells will have no representation (and hence producing capacity) in the model)
    ''' </summary>
    Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
        Dim nodeSet As New WeightedSet(Of Node)
        For Each res As Reservoir In Reservoirs
            ' Every well of every reservoir gets a node, so a reservoir without wells
            ' contributes no node.
            For Each Well As Well In res.WellSegments 'All wells irrespective of activity etc
                nodeSet.Add(New ItemWeightPair(Of Node)(Well))
            Next
        Next
        Return nodeSet

    End Function

    Public Sub New(ParentRun As Model, NameOfHCField As String)
        MyBase.New(ParentRun, NameOfHCField)
    End Sub
    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return New HcFieldProperties(ParentScenario, Me)
    End Function
    Protected Overrides Sub Delete_EntitySpecific()
        MyBase.Delete_EntitySpecific()
        ' Snapshot taken before any reservoir is deleted, so the loop runs over the reservoirs
        ' present at the start; the base deletion has already run.
        Dim TempReservoirArray As Reservoir() = Reservoirs.ToArray
        Dim I As Integer
        'First delete (from TOP DOWN) the sub entities (the reservoirs etc)
        For I = 0 To TempReservoirArray.GetUpperBound(0)
            TempReservoirArray(I).Delete(m_UserEditSpecificallyForDeletingThisEntity)
        Next
    End Sub

    Public ReadOnly Property Reservoirs As List(Of Reservoir)
        Get
            ' Built fresh on every call by scanning every reservoir in the model and matching
            ' by reference. The order follows the model, and editing the returned list does
            ' not change the field. Wells, SubEntities and the scenario sums each repeat this
            ' scan.
            Dim List As New List(Of Reservoir)
            Dim LRes As Reservoir
            For Each LRes In ParentModel.Reservoirs
                If LRes.HCField Is Me Then
                    List.Add(LRes)
                End If
            Next
            Return List
        End Get
    End Property

    ''' <summary>
    ''' All wells belonging to the HCField (via reservoir)
    ''' </summary>
    Public ReadOnly Property Wells As List(Of Well)
        Get
            Dim reservoirList As List(Of Reservoir) = Me.Reservoirs
            Dim wellList As New List(Of Well)
            For Each Reservoir As Reservoir In reservoirList
                For Each wellSegment As Well In Reservoir.WellSegments
                    wellList.Add(wellSegment)
                Next
            Next
            Return wellList
        End Get
    End Property


    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        ' A DB null becomes an empty name.
        Name = Utilities.RemoveDBNullsFromString(RS.Fields("HCField").Value, "")
        Id = Utilities.RemoveDBNullsFromIdString(RS.Fields("Id").Value)

    End Sub
    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        Dim returnSql = New SqlInsertion(Database) With {
            .TableName = DatabaseTableName
        }

        ' Values are filled per row by WritePropertiesToSqlInsertion, which sets HCField and
        ' Id but not Run.
        returnSql.AddField("Run", Nothing, FutureDataType.ftString)
        returnSql.AddField("HCField", Nothing, FutureDataType.ftString)
        returnSql.AddField("Id", Nothing, FutureDataType.ftString)
        Return returnSql
    End Function
    Protected Overrides Sub WritePropertiesToSqlInsertion(SharedSqlInsertion As SqlInsertion)
        SharedSqlInsertion.ChangeValue("HCField", Name)
        SharedSqlInsertion.ChangeValue("Id", Id)
    End Sub

    Public Overrides Sub PasteToModel(Destination As Model, CutOrCopy As CutCopyStates, Parent_Edit As UserEdit, Optional IncludeSubEntities As Boolean = True)
        ' A missing destination means pasting into this field's own model, where a cut then
        ' does nothing.
        If Destination Is Nothing Then
            Destination = ParentModel
        End If
        Dim NewEntity As HCField
        Dim NewName As String
        'Check whether cut and paste needed (or copy)
        If CutOrCopy = CutCopyStates.ftCut And ParentModel Is Destination Then
            'We have to "cut" and then paste in the same model. In this instance of paste, there is nothing more to do
        Else
            'Copy or just cut somewhere else - probably do the same thing in both cases
            If ParentModel.ScenarioNamesMatch(Destination) = False Then
                ' Checked before anything is created, so a mismatch leaves the destination
                ' unchanged.
                Throw New ApplicationException("Unable to paste. When cut/copy and pasting from multi-scenario runs, the source and destination run must have matching scenario names.")
            End If
            ' NewName has not been assigned, and VB treats a Nothing string as equal to "", so
            ' the copy takes this field's name.
            If NewName = "" Then NewName = Name
            NewEntity = New HCField(Destination, NewName) 'This should add automatically to run collection
            Dim UserEdit As New UserEdit(NewEntity, Parent_Edit)
            UserEdit.NewlyCreatedEntityFlag = True
            Me.CopySettingsTo(NewEntity)

        End If


    End Sub

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "HCField"
    End Function

    Friend Overrides Function DatabaseTableName() As String
        Return "GUIHCFields"
    End Function

    Public ReadOnly Property ReservesDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.ReservesDistribution
        Get
            Return m_ReservesDistribution
        End Get
    End Property
    Public ReadOnly Property RatesDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.RatesDistribution
        Get
            Return m_RatesDistribution
        End Get
    End Property
    Public ReadOnly Property DurationsDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.DurationsDistribution
        Get
            ' Always Nothing, matching SetUpDurationsDistribution, which always returns False.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Sets up the reserves "distribution" simply as the SUM of normal distributions for each constituent reservoir.
    ''' The correlation used is the correlation on the model (generally taken from user parameters sheet) rather than the parent model.
    ''' Returns True if successful, false otherwise - the main reason for being unsuccessful is if virtually all reserves are missing so a overall total random variable cannot be constructed.
    ''' </summary>
    Public Function SetUpReservesDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpReservesDistribution
        'Zero existing distribution if any (we don't need to do this in fact -  redefine as sum preserves pre-existing correlation and association between this and other variables)
        m_ReservesDistribution = Nothing
        ' Because the field was cleared above, a False return always leaves
        ' ReservesDistribution as Nothing rather than a stale result.
        Dim rvList As New List(Of RandomVariable)
        Dim aggregateReserves As Double
        Dim aggregatReservesSD As Double
        For Each LRes In Reservoirs
            'Require each lower entity to set up their own distribution (if they have not already done so)
            'We want to set them all up - we don't want them set up on a case by case basis or the level of "missingness" will distort the distribution (or those distributions need adjusted accordingly)
            If LRes.SetUpReservesDistribution() Then
                rvList.Add(LRes.ReservesDistribution)
                aggregateReserves += LRes.ReservesDistribution.Mean
                aggregatReservesSD += LRes.ReservesDistribution.SD
            End If

        Next
        ' The summed means and SDs only test that something usable exists; the combined
        ' distribution itself comes from DefineAsSumOfRandomVariables with the model
        ' correlation. E.g. reservoirs with means 10 and 0 and SDs 2 and 0 pass, but all-zero
        ' SDs, or no reservoir succeeding, return False.
        If rvList.Count > 0 AndAlso aggregateReserves > 0.0# AndAlso aggregatReservesSD > 0.0 Then
            Dim AggregateReservesDistribution As New RandomVariable
            AggregateReservesDistribution.DefineAsSumOfRandomVariables(rvList, Me.ParentModel.LowerGroupReservesCorrelation)
            m_ReservesDistribution = AggregateReservesDistribution
            Return True 'All good
        Else
            Return False
        End If

    End Function

    Public Function SetUpRatesDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpRatesDistribution
        'Zero existing distribution if any (we don't need to do this in fact -  redefine as sum preserves pre-existing correlation and association between this and other variables)
        m_RatesDistribution = Nothing
        ' As for reserves, a False return always leaves RatesDistribution as Nothing.
        Dim rvList As New List(Of RandomVariable)
        Dim aggregateRates As Double
        Dim aggregateRatesSD As Double
        For Each LRes In Reservoirs
            'Require each lower entity to set up their own distribution (if they have not already done so)
            'We want to set them all up - we don't want them set up on a case by case basis or the level of "missingness" will distort the distribution (or those distributions need adjusted accordingly)
            If LRes.SetUpRatesDistribution() Then
                rvList.Add(LRes.RatesDistribution)
                aggregateRates += LRes.RatesDistribution.Mean
                aggregateRatesSD += LRes.RatesDistribution.SD
            End If
        Next

        ' Same test as for reserves, combined with LowerGroupRatesCorrelation instead.
        If rvList.Count > 0 AndAlso aggregateRatesSD > 0.0# AndAlso aggregateRates > 0.0# Then
            Dim AggregatRatesDistribution As New RandomVariable
            AggregatRatesDistribution.DefineAsSumOfRandomVariables(rvList, Me.ParentModel.LowerGroupRatesCorrelation)
            m_RatesDistribution = AggregatRatesDistribution
            Return True 'All good
        Else
            Return False
        End If

    End Function

    Public Function SetUpDurationsDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpDurationsDistribution
        Return False
    End Function

End Class

#End Region

#Region "HCField Presentation Model"
Public Class HCFIeldPresentationModel
    Inherits EntityPresentationModel
    Private ReadOnly Property MyHCField As HCField
        Get
            Return CType(ModelEntity, HCField)
        End Get
    End Property

    Private ReadOnly Property MyHCFieldProperties As HcFieldProperties
        Get
            Return CType(ScenarioEntity, HcFieldProperties)
        End Get

    End Property

End Class

#End Region

''' <summary>
''' Why HCFieldProperties? Why not ReservoirGroupingProperties since the real entity of interest is the reservoir (HCFields are just the closest thing we have to a natural global view of the field tying several NPV clusters together comprising a whole field). It used to be ReservoirGroupingsProperties, but then the data thating define the HCField in the sceanrio DB actually defined the Prospect data (confusing)
''' In any event we'll let the naming of this class slide and just call the field "HCField"
''' </summary>
Public Class HcFieldProperties
    Inherits EntityInScenario


    Public Sub New()
        'Dummy deliberately
    End Sub
    Friend Sub New(Parent_Scenario As Scenario, ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
    End Sub


    Public ReadOnly Property HcField As HCField
        Get
            Return CType(ModelEntity, HCField)
        End Get
    End Property

    Public ReadOnly Property STOIIP As Double
        Get
            Dim Reservoir As Reservoir
            Dim sng As Double
            For Each Reservoir In HcField.Reservoirs
                ' Sums over the reservoirs for this scenario; a field with no reservoirs gives
                ' 0. Each reservoir's scenario entity must be ReservoirProperties or the cast
                ' throws.
                sng += CType(Reservoir(ParentScenario), ReservoirProperties).MaterialBalance.STOIIP
            Next
            Return sng
        End Get
    End Property


    Public ReadOnly Property GIIP As Double
        Get
            Dim Reservoir As Reservoir
            Dim sng As Double
            For Each Reservoir In HcField.Reservoirs
                sng += CType(Reservoir(ParentScenario), ReservoirProperties).MaterialBalance.GIIP
            Next
            Return sng
        End Get
    End Property


    Default Public ReadOnly Property OilUR_Limit(IncludeDisabledWells As Boolean, Optional ByVal ApplyReserveMultipliers As Boolean = True) As Double
        Get
            Dim Reservoir As Reservoir
            Dim dblx As Double
            For Each Reservoir In HcField.Reservoirs
                ' Passes both flags on to the reservoir's default property, so field and
                ' reservoir agree on disabled wells and multipliers.
                dblx = dblx + CType(Reservoir(ParentScenario), ReservoirProperties)(IncludeDisabledWells, ApplyReserveMultipliers)

            Next
            Return dblx
        End Get
    End Property

    Public ReadOnly Property ProducedGasUR_Limit(IncludeDisabledWells As Boolean, Optional ByVal ApplyReserveMultipliers As Boolean = True) As Double
        Get
            Dim Reservoir As Reservoir
            Dim dblx As Double 'in mscm3
            For Each Reservoir In HcField.Reservoirs
                dblx = dblx + CType(Reservoir(ParentScenario), ReservoirProperties).ProducedGasUR_Limit(IncludeDisabledWells, ApplyReserveMultipliers)

            Next
            Return dblx
        End Get
    End Property


    Public ReadOnly Property SGIIP As Double
        Get
            Dim Reservoir As Reservoir
            Dim sng As Double
            For Each Reservoir In HcField.Reservoirs
                sng += CType(Reservoir(ParentScenario), ReservoirProperties).MaterialBalance.SGIIP
            Next
            Return sng
        End Get
    End Property



    ''' <summary>
    ''' Field-level scenario data is neither read nor written; these values are summed from
    ''' reservoirs on demand.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
    End Sub

    Friend Overrides Sub WritePropertiesToDatabase(Database As FUTUREDatabase, RunID As String)
    End Sub

    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        Return Nothing
    End Function

End Class

Partial Public Class GalmeliaDatabase
    Inherits GenericWriteableDatabase

    Public Shared Function GetDBTableName(targetScenarioLevel As GALMELIAUncertaintyLevel, isAnnualData As Boolean) As String
        Dim dataType As String = If(isAnnualData, "ANNUAL", "MONTHLY")
        Dim scenarioType As String
        ' E.g. Medium with annual data gives "GALMELIA.HF_FORECAST_ANNUAL_2P2C". Any other enum
        ' value leaves scenarioType as Nothing, which interpolates as empty and yields a name
        ' ending in "_".
        Select Case targetScenarioLevel
            Case GALMELIAUncertaintyLevel.Low
                scenarioType = "1P1C"
            Case GALMELIAUncertaintyLevel.Medium
                scenarioType = "2P2C"
            Case GALMELIAUncertaintyLevel.High
                scenarioType = "3P3C"
        End Select
        Return $"{TABLEOWNER}HF_FORECAST_{dataType}_{scenarioType}"
    End Function


    Public Function DeleteProfilesFromGALMELIADatabase(versionIDToDelete As Integer) As List(Of InfoForDeleteInChunks)
        ' versionIDToDelete is an Integer, so the clause contains only digits.
        Dim whereClause = $"WHERE VERSIONID = {versionIDToDelete}"
        Dim lotsOfEntries As Integer = 20000 'Out of thin air
        Dim tableName As String
        Dim returnVal As New List(Of InfoForDeleteInChunks)

        For Each scenarioable In [Enum].GetValues(GetType(GALMELIAUncertaintyLevel))
            Dim scenarId As Integer = CInt(scenarioable)
            tableName = GetDBTableName(CType(scenarId, GALMELIAUncertaintyLevel), True)
            returnVal.Add(SubmitBackgroundDelete(tableName, whereClause, lotsOfEntries))
            ' The extra LOW table is handled only for the level whose value is 0. The result
            ' holds one entry per submitted delete, in submission order.
            If scenarId = 0 Then
                tableName = LOWDBTableName
                returnVal.Add(SubmitBackgroundDelete(tableName, whereClause, lotsOfEntries))
            End If
            tableName = GetDBTableName(CType(scenarId, GALMELIAUncertaintyLevel), False)
            returnVal.Add(SubmitBackgroundDelete(tableName, whereClause, lotsOfEntries))
        Next
        Return returnVal
    End Function

    Public Function GetNumberOfRecordsForVersionID(versionIDToCount As Integer, isAnnualData As Boolean) As Integer

        Dim versionIdSql = FormatValueForSQL(versionIDToCount, FutureDataType.ftInteger)
        ' An empty formatted value returns 0 without querying any table.
        If versionIdSql = "" Then
            Return 0
        End If
        Dim N As Integer = 0
        For Each level As GALMELIAUncertaintyLevel In [Enum].GetValues(GetType(GALMELIAUncertaintyLevel))
            Dim nm As String = GetDBTableName(level, isAnnualData)
            N += GetNumberOfRecordsForVersionIDInSingleTable(nm, versionIdSql)
            ' The LOW table is counted only for annual data, while the delete removes it in
            ' every call.
            If isAnnualData AndAlso level = 0 Then
                N += GetNumberOfRecordsForVersionIDInSingleTable(LOWDBTableName, versionIdSql)
            End If
        Next
        Return N
    End Function

End Class
