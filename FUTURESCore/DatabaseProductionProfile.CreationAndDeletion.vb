' Sets up, sizes, combines and tears down a production profile that is held as parallel
' per-time-step arrays: operating days, uptime, pressures, well counts and notes, plus one
' rate-and-cumulative array object per fluid or energy stream, all gathered into a fluid set. The
' constructor registers each named stream in that set and builds ratio objects over pairs of
' streams. ReDimArrays keeps the arrays, the stream objects and the composition profile at one
' shared upper bound. Each XY-function set is built on first access under its own lock and is
' dropped by DeleteAllXyFunctions or Delete. The merge and insert functions splice an earlier
' profile in front of a later one so that the join falls on the later profile's first date.
Imports System.Collections.Specialized

Partial Public Class DatabaseProductionProfile

#Region "Fields"

    ''' <summary>
    ''' Starts at Date.MaxValue so any real date compares earlier, and the first date found replaces
    ''' it.
    ''' </summary>
    Private m_DateOfFirstProductionOrInjectionData As Date = Date.MaxValue
    ''' <summary>
    ''' Starts at Date.MinValue so any real date compares later.
    ''' </summary>
    Private m_DateOfLastProductionOrInjectionData As Date = Date.MinValue

    Friend DatesTakenFromParentForecastRunTimeStepArray As Boolean = False

    Friend EntityNameCaseMismatch As Boolean = False

    Public Oil As New RateAndCumulativeArray("Oil", Me, False)
    Public Water As New RateAndCumulativeArray("Water", Me, False)
    Public Liquid As New RateAndCumulativeArray("Liquid", Me, False)
    Public InjectionWater As New RateAndCumulativeArray("InjectionWater", Me, False)
    Public UserDefinedFluid As New RateAndCumulativeArray("UserFluid", Me, True)
    Public TotalGas As New RateAndCumulativeArray("TotalGas", Me, True)
    Public LiftGas As New RateAndCumulativeArray("LiftGas", Me, True)
    Public ProdGas As New RateAndCumulativeArray("ProducedGas", Me, True)
    Public InjectionGas As New RateAndCumulativeArray("InjectionGas", Me, True)
    Public LiftGasUsed As New RateAndCumulativeArray("LiftGasUsed", Me, True)
    Public Voidage As New RateAndCumulativeArray("Voidage", Me, False)
    Public Replacement As New RateAndCumulativeArray("Replacement", Me, False)
    Friend CumulativesAtStartFromEntitiesNotFound As New DoubleFluidSet
    Public EntitiesNotFound As New StringCollection
    Public SolutionGas As New RateAndCumulativeArray("SolutionGas", Me, True)
    Public Condensate As New RateAndCumulativeArray("Condensate", Me, False)
    Public PowerSupplied As New RateAndCumulativeArray("PowerSupplied", Me, False)
    Public PowerUsed As New RateAndCumulativeArray("PowerUsed", Me, False)
    Public PowerGenerated As New RateAndCumulativeArray("PowerGenerated", Me, False)
    Public GHG As New RateAndCumulativeArray("GHG", Me, False)
    Public Flare As New RateAndCumulativeArray("Flare", Me, True)
    Public FuelGas As New RateAndCumulativeArray("FuelGas", Me, True)
    Public FuelOil As New RateAndCumulativeArray("FuelOil", Me, False)

    ''' <summary>
    ''' Filled in the constructor from the named stream fields above. The loops over indices 0 to 20
    ''' reach these entries; 21 slots are assigned.
    ''' </summary>
    Public RateAndCumulativeArrays As New FluidSet(Of RateAndCumulativeArray)

    Private m_EntityType As String = UnknownEntityType

    Public RatesCalculatedFromCumulatives As Boolean = True
    Friend UsesCompressedArrays As Boolean = True

    Private m_NoDataFound As Boolean = False

    ''' <summary>
    ''' Each cached XY-function set has its own lock object, so building one set does not block a
    ''' reader of another.
    ''' </summary>
    Private m_LockForCumTimeFns As New Object
    Private m_LockForCumOilFns As New Object
    Private m_LockForRateFns As New Object
    Private m_LockForCapacityFns As New Object

    ''' <summary>
    ''' Stays at -999 until ReDimArrays sets it, so a new profile starts with a negative bound.
    ''' </summary>
    Private m_UpperBound As Integer = -999
    Private m_ReadBeforeDatabaseWriteCompleted As Boolean = False

#End Region

#Region "Property NoDataFound"
    Public ReadOnly Property NoDataFound() As Boolean
        Get
            ' True either when the flag is set or when there is no time step at all, for example
            ' before the first ReDimArrays while the bound is still -999.
            Return m_NoDataFound Or UpperBound < 0
        End Get
    End Property
#End Region

#Region "SubRoutine SetAllValuesExceptFirstToZero()"
    Public Sub SetAllValuesExceptFirstToZero()
        ' Index 0 is kept, so the values at the first date survive. With an upper bound of 0 or
        ' less the loop body never runs.
        For TimeIndex As Integer = 1 To UpperBound
            CumulativeOperatingDays(TimeIndex) = 0.0R
            m_UptimeFraction(TimeIndex) = 0.0R
            LocalReservoirPressure(TimeIndex) = 0.0R
            ReservoirOrInPressure(TimeIndex) = 0.0R
            OutPressure(TimeIndex) = 0.0R
            ActiveWells(TimeIndex) = 0.0R
            AbandonedWells(TimeIndex) = 0.0R
            FlowingWells(TimeIndex) = 0.0R
            ProducingWells(TimeIndex) = 0.0R
            InjectingWells(TimeIndex) = 0.0R
            ShutInWells(TimeIndex) = 0.0R
        Next 'TimeIndex
        ' Each stream object zeroes its own entries after the first in the same way.
        For Index As Integer = 0 To 20
            RateAndCumulativeArrays(Index).SetAllValuesExceptFirstToZero()
        Next 'Index
    End Sub
#End Region

#Region "SubRoutine ReDim(ByVal NewUpperBound As Integer, ByVal Preserve As Boolean)"
    Public Sub ReDimArrays(ByVal NewUpperBound As Integer, Optional ByVal Preserve As Boolean = False)
        ' With Preserve, existing entries up to the smaller of the old and new bound keep their
        ' values. Without it, every element is reset to its type's default, so callers must refill
        ' the arrays.
        If Preserve Then
            ReDim Preserve m_Dates(NewUpperBound), Notes(NewUpperBound), CumulativeOperatingDays(NewUpperBound),
                m_UptimeFraction(NewUpperBound), LocalReservoirPressure(NewUpperBound), ReservoirOrInPressure(NewUpperBound),
                OutPressure(NewUpperBound), ActiveWells(NewUpperBound), AbandonedWells(NewUpperBound),
                FlowingWells(NewUpperBound), ProducingWells(NewUpperBound), InjectingWells(NewUpperBound), ShutInWells(NewUpperBound)
        Else
            ReDim m_Dates(NewUpperBound), Notes(NewUpperBound), CumulativeOperatingDays(NewUpperBound),
                m_UptimeFraction(NewUpperBound), LocalReservoirPressure(NewUpperBound), ReservoirOrInPressure(NewUpperBound),
                OutPressure(NewUpperBound), ActiveWells(NewUpperBound), AbandonedWells(NewUpperBound),
                FlowingWells(NewUpperBound), ProducingWells(NewUpperBound), InjectingWells(NewUpperBound), ShutInWells(NewUpperBound)
        End If
        ' The stream objects and the composition profile are resized to the same bound so that a
        ' time index means the same date in every array.
        For Index As Integer = 0 To 20
            RateAndCumulativeArrays(Index).ReDimArrays(NewUpperBound, Preserve)
        Next 'Index
        m_UpperBound = NewUpperBound
        ' Composition is set in the parameterless constructor and cleared by Delete, so calling
        ' this after Delete fails on a null reference.
        Composition.ReDimArrays(NewUpperBound, Preserve)
    End Sub
#End Region

#Region "SubRoutine Delete()"
    Public Sub Delete()
        ' Composition is the only member checked for Nothing here. The ratio objects and stream
        ' set are assumed to exist, so Delete must be called only once per profile.
        If Composition IsNot Nothing Then
            Composition.Delete()
        End If
        ' Ratio objects are deleted before the streams they were built from are cleared.
        BSW.Delete()
        OilCut.Delete()
        WOR.Delete()
        PGOR.Delete()
        TGOR.Delete()
        PGLR.Delete()
        TGLR.Delete()
        CGR.Delete()
        WGR.Delete()
        RVR.Delete()

        ' Each stream is deleted through the set before the set itself is deleted and released.
        For Index As Integer = 0 To 20
            RateAndCumulativeArrays(Index).Delete()
        Next 'Index
        RateAndCumulativeArrays.Delete()
        RateAndCumulativeArrays = Nothing
        Composition = Nothing
        ParentRun = Nothing

        Oil = Nothing
        Water = Nothing
        TotalGas = Nothing
        LiftGas = Nothing
        LiftGasUsed = Nothing
        Voidage = Nothing
        Replacement = Nothing
        ProdGas = Nothing
        InjectionGas = Nothing
        InjectionWater = Nothing
        Condensate = Nothing
        SolutionGas = Nothing
        UserDefinedFluid = Nothing
        PowerSupplied = Nothing
        PowerUsed = Nothing
        PowerGenerated = Nothing
        GHG = Nothing
        Flare = Nothing
        FuelGas = Nothing
        FuelOil = Nothing

        Notes = Nothing
        CumulativeOperatingDays = Nothing
        m_UptimeFraction = Nothing
        LocalReservoirPressure = Nothing
        ReservoirOrInPressure = Nothing
        OutPressure = Nothing
        ActiveWells = Nothing
        AbandonedWells = Nothing
        FlowingWells = Nothing
        ProducingWells = Nothing
        InjectingWells = Nothing
        ShutInWells = Nothing
        Liquid = Nothing

        ' Drops the cached XY-function sets, which were populated from this profile's data.
        DeleteAllXyFunctions()

        ' After this the array and stream fields are Nothing, so callers should check IsDeleted
        ' before using the profile again.
        m_IsDeleted = True
    End Sub
#End Region

#Region "SubRoutine DeleteAllXyFunctions()"
    Friend Sub DeleteAllXyFunctions()
        ' Each cache is deleted and set to Nothing, so the matching property rebuilds it from
        ' current data on its next access. Call this after the arrays change.
        If m_CumulativesAsXYfnsOfOil IsNot Nothing Then
            m_CumulativesAsXYfnsOfOil.Delete()
            m_CumulativesAsXYfnsOfOil = Nothing
        End If
        If m_CumulativesAsXYfnsOfTime IsNot Nothing Then
            m_CumulativesAsXYfnsOfTime.Delete()
            m_CumulativesAsXYfnsOfTime = Nothing
        End If
        If m_RatesAsXYfnsOfTime IsNot Nothing Then
            m_RatesAsXYfnsOfTime.Delete()
            m_RatesAsXYfnsOfTime = Nothing
        End If
        If m_CapacitiesAsXYfnsOfTime IsNot Nothing Then
            m_CapacitiesAsXYfnsOfTime.Delete()
            m_CapacitiesAsXYfnsOfTime = Nothing
        End If
    End Sub
#End Region

#Region "Property IsDeleted()"
    Private m_IsDeleted As Boolean = False
    Public ReadOnly Property IsDeleted() As Boolean
        Get
            Return m_IsDeleted
        End Get
    End Property
#End Region

#Region "Property CumulativesAsXYfnsOfOil()"
    Public ReadOnly Property CumulativesAsXYfnsOfOil() As SetOfCumulativesOrRatesAsXYFns
        Get
            SyncLock m_LockForCumOilFns 'http://msdn.microsoft.com/en-us/library/c5kehkcz.aspx
                ' A profile with no time steps returns Nothing and discards any older cache rather
                ' than serving stale functions.
                If NoDataFound Then
                    m_CumulativesAsXYfnsOfOil = Nothing
                    Return Nothing
                End If
                ' The set is built once and then reused until DeleteAllXyFunctions clears it. Oil
                ' is the index variable, and the set's own default cumulatives-or-rates mode is
                ' left unchanged.
                If m_CumulativesAsXYfnsOfOil Is Nothing Then
                    m_CumulativesAsXYfnsOfOil = New SetOfCumulativesOrRatesAsXYFns
                    m_CumulativesAsXYfnsOfOil.IndexVariable = TableIndexVariables.ftOil
                    m_CumulativesAsXYfnsOfOil.Populate(Me)
                End If
            End SyncLock
            Return m_CumulativesAsXYfnsOfOil
        End Get
    End Property
#End Region

#Region "Property CumulativesAsXYfnsOfTime()"
    Public ReadOnly Property CumulativesAsXYfnsOfTime() As SetOfCumulativesOrRatesAsXYFns
        Get
            SyncLock m_LockForCumTimeFns 'http://msdn.microsoft.com/en-us/library/c5kehkcz.aspx
                ' Same pattern as the oil-indexed set, but indexed by OA date.
                If NoDataFound Then
                    m_CumulativesAsXYfnsOfTime = Nothing
                    Return Nothing
                End If
                If m_CumulativesAsXYfnsOfTime Is Nothing Then
                    m_CumulativesAsXYfnsOfTime = New SetOfCumulativesOrRatesAsXYFns
                    m_CumulativesAsXYfnsOfTime.IndexVariable = TableIndexVariables.ftOADate
                    m_CumulativesAsXYfnsOfTime.Populate(Me)
                End If
            End SyncLock
            Return m_CumulativesAsXYfnsOfTime
        End Get
    End Property
#End Region

#Region "Property CapacitiesAsXYfnsOfTime()"
    Public ReadOnly Property CapacitiesAsXYfnsOfTime() As SetOfCumulativesOrRatesAsXYFns
        Get
            SyncLock m_LockForCapacityFns
                If NoDataFound Then
                    m_CapacitiesAsXYfnsOfTime = Nothing
                    Return Nothing
                End If
                ' Unlike the cumulative sets, this one is switched to capacities mode before
                ' Populate, so the mode is already fixed when the data is read.
                If m_CapacitiesAsXYfnsOfTime Is Nothing Then
                    m_CapacitiesAsXYfnsOfTime = New SetOfCumulativesOrRatesAsXYFns
                    m_CapacitiesAsXYfnsOfTime.SetCumulativesOrRates(SetOfCumulativesOrRatesAsXYFns.CumulativesOrRate.IsCapacities)
                    m_CapacitiesAsXYfnsOfTime.IndexVariable = TableIndexVariables.ftOADate
                    m_CapacitiesAsXYfnsOfTime.Populate(Me)
                End If
            End SyncLock
            Return m_CapacitiesAsXYfnsOfTime
        End Get
    End Property
#End Region

#Region "Property RatesAsXYfnsOfTime()"
    Public ReadOnly Property RatesAsXYfnsOfTime() As SetOfCumulativesOrRatesAsXYFns
        Get
            SyncLock m_LockForRateFns
                If NoDataFound Then
                    m_RatesAsXYfnsOfTime = Nothing
                    Return Nothing
                End If
                ' Switched to rates mode before Populate, with OA date as the index variable.
                If m_RatesAsXYfnsOfTime Is Nothing Then
                    m_RatesAsXYfnsOfTime = New SetOfCumulativesOrRatesAsXYFns
                    m_RatesAsXYfnsOfTime.SetCumulativesOrRates(SetOfCumulativesOrRatesAsXYFns.CumulativesOrRate.IsRates)
                    m_RatesAsXYfnsOfTime.IndexVariable = TableIndexVariables.ftOADate
                    m_RatesAsXYfnsOfTime.Populate(Me)
                End If
            End SyncLock
            Return m_RatesAsXYfnsOfTime
        End Get
    End Property
#End Region

#Region "Constructors and Initialize"

    Public Sub New()
        ' The power and GHG streams are given a field-to-metric factor of exactly 1.0.
        PowerSupplied.SetFieldToMetricFactor(1.0R)
        PowerUsed.SetFieldToMetricFactor(1.0R)
        PowerGenerated.SetFieldToMetricFactor(1.0R)
        GHG.SetFieldToMetricFactor(1.0R)

        With RateAndCumulativeArrays
            .Oil = Oil
            .Condensate = Condensate
            .Water = Water
            .TotalGas = TotalGas
            .ProducedGas = ProdGas
            .SolutionGas = SolutionGas
            .LiftGas = LiftGas
            .LiftGasUsed = LiftGasUsed
            .Voidage = Voidage
            .Replacement = Replacement
            .Liquid = Liquid
            .InjectionGas = InjectionGas
            .InjectionWater = InjectionWater
            .UserDefinedFluid = UserDefinedFluid
            .PowerSupplied = PowerSupplied
            .PowerUsed = PowerUsed
            .PowerGenerated = PowerGenerated
            .GHG = GHG
            .Flare = Flare
            .FuelGas = FuelGas
            .FuelOil = FuelOil

        End With
        ' Condensate and solution gas have CapacityFlag turned off. The other streams keep the
        ' value their constructor gives them.
        Condensate.CapacityFlag = False
        SolutionGas.CapacityFlag = False

        ' Each ratio object is given two of the stream objects created above, so the streams must
        ' exist before this point.
        m_BSW = New ProfileRatio(Water, Liquid)
        m_OilCut = New ProfileRatio(Oil, Liquid)
        m_WOR = New ProfileRatio(Water, Oil)
        m_PGOR = New ProfileRatio(ProdGas, Oil)
        m_TGOR = New ProfileRatio(TotalGas, Oil)
        m_PGLR = New ProfileRatio(ProdGas, Liquid)
        m_TGLR = New ProfileRatio(TotalGas, Liquid)
        m_CGR = New ProfileRatio(Oil, ProdGas)
        m_WGR = New ProfileRatio(Water, ProdGas)
        m_RVR = New ProfileRatio(Replacement, Voidage)

        Composition = New DatabaseCompositionProfile(Me)
    End Sub

    Public Sub New(ByVal Parent_Run As DatabaseRun, ByVal EntityNamesAndWeights As List(Of ItemWeightPair(Of String)))
        ' Runs the three-argument constructor with both flags True, then fills the profile from
        ' the weighted entity names.
        Me.New(Parent_Run, True, True)
        PopulateFromListOfEntityNames(EntityNamesAndWeights)
    End Sub

#End Region

#Region "Function PopulateByMergingTwoProfiles(ByVal MainProfile As DatabaseProductionProfile, ByVal PreliminaryProfile As DatabaseProductionProfile) As Integer"

    Friend Function PopulateByMergingTwoProfiles(ByVal MainProfile As DatabaseProductionProfile, ByVal PreliminaryProfile As DatabaseProductionProfile) As Integer

        'Previously sometimes the pre-forecast data extended through the half time step prior to the start of the forecast
        'Occasionally people would put in a preforecast on a modified time step and for this reason the preforecast data
        'would extend mid way through the first month of the forecast.
        'This subroutine will create the data up to MainProfile.Dates(0), thus making the junction between preforecast data and
        'main forecast data fall on the first forecast data not before it. The last preforecast data retained
        'will be less than MainProfile.Dates(0).

        Dim MainNoOfTimeSteps As Integer = MainProfile.UpperBound + 1

        ' PrependPoint is the number of preliminary entries kept. It stays at the Integer default
        ' of 0 when the preliminary profile does not start before the main one, and then only the
        ' main profile is copied.
        Dim PrependPoint As Integer
        If PreliminaryProfile.Dates(0) < MainProfile.Dates(0) Then
            ' Example: preliminary dates run monthly from Jan 1 to Jun 1 (indices 0 to 5) and the
            ' main profile starts on Apr 15. The lookup finds Apr 1 at index 3, so PrependPoint is
            ' 4 and Jan to Apr are kept.
            PrependPoint = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(PreliminaryProfile.DatesArray, MainProfile.Dates(0), True) + 1
        End If

        ' Continuing the example with 10 main steps, the new bound is 4 + 10 - 1 = 13, giving 14
        ' slots. No Preserve is needed because every slot is then overwritten by the two copies.
        Me.ReDimArrays(PrependPoint + MainNoOfTimeSteps - 1)

        ' Copies preliminary indices 0 to PrependPoint - 1 into the same positions.
        PreliminaryProfile.CopyArraysTo(Me, 0, 0, PrependPoint, False)

        ' The main profile fills the slots from PrependPoint onward, so its first date is the
        ' first date after the join.
        MainProfile.CopyArraysTo(Me, 0, PrependPoint, MainNoOfTimeSteps, False)

        Return PrependPoint
    End Function

#End Region

#Region "Function InsertProfileBefore(PreliminaryProfile As DatabaseProductionProfile) As Integer"
    Friend Function InsertProfileBefore(PreliminaryProfile As DatabaseProductionProfile) As Integer
        ' If the preliminary profile does not start earlier, nothing is inserted and this profile
        ' is left unchanged.
        If PreliminaryProfile.Dates(0) >= Dates(0) Then
            Return 0
        End If
        Dim PrependPoint As Integer = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(PreliminaryProfile.DatesArray, Dates(0), True) + 1
        Dim NoOfTimeSteps As Integer = UpperBound + 1
        ' Preserve keeps the current data while the arrays grow. For example, 10 steps with
        ' PrependPoint 4 gives a new bound of 13.
        ReDimArrays(NoOfTimeSteps + PrependPoint - 1, True)
        ' This profile's own entries are moved up by PrependPoint first. Reversing this step and
        ' the next would let the preliminary copy overwrite the first original entries before they
        ' are moved.
        CopyArraysTo(Me, 0, PrependPoint, NoOfTimeSteps, False)
        PreliminaryProfile.CopyArraysTo(Me, 0, 0, PrependPoint, False)
        ' The caller gets the index where this profile's original first date now sits.
        Return PrependPoint
    End Function
#End Region

End Class
