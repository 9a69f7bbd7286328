''' <summary>
''' Configures table writers for a results database. Each class passes the target FUTUREDatabase to
''' SqlInsertion (or to its parent here), sets TableName and registers the table's columns through
''' AddField, giving each a name, an initial value and a FutureDataType. Two tables come in two
''' forms: one stores a single dated row of numbers, the other stores whole series as binary large
''' objects. Each also has a subclass that adds gas composition columns. Because a derived
''' constructor runs MyBase.New first, the parent's columns are always registered before the
''' subclass adds its own.
''' </summary>
Friend Class SqlInsertStringForProductionProfile

    Inherits SqlInsertion


    ''' <summary>
    ''' The base constructor must run before TableName and AddField are used, so it comes first; the
    ''' subclass SqlInsertStringForProductionAndCompositionProfile then relies on this constructor
    ''' having finished the full column list.
    ''' </summary>
    Public Sub New(ByVal DatabaseToWriteTo As FUTUREDatabase)
        MyBase.New(DatabaseToWriteTo)
        ' Every later AddField call in this constructor describes a column of this table, so
        ' changing the name here retargets all of them.
        Me.TableName = "CumulativesandPressures"
        ' Run, Name and EntityId pass only a name, so their type and initial value are whatever
        ' AddField declares as its defaults.
        Me.AddField("Run")
        Me.AddField("Name")
        Me.AddField("EntityId")
        ' DatePoint is a single ftDate value here, whereas SqlInsertStringForProfileArray stores a
        ' DatePoint column as a binary large object.
        Me.AddField("DatePoint", Nothing, FutureDataType.ftDate)
        ' From here on every column is typed ftdouble with no initial value (Nothing); volumes,
        ' per-calendar-day rates, capacities, well counts and pressures are all written as
        ' doubles.
        Me.AddField("Oil", Nothing, FutureDataType.ftdouble)
        Me.AddField("Condensate", Nothing, FutureDataType.ftdouble)
        Me.AddField("Gas", Nothing, FutureDataType.ftdouble)
        Me.AddField("ProducedGas", Nothing, FutureDataType.ftdouble)
        Me.AddField("SolutionGas", Nothing, FutureDataType.ftdouble)
        Me.AddField("Water", Nothing, FutureDataType.ftdouble)
        Me.AddField("LiftGas", Nothing, FutureDataType.ftdouble)
        Me.AddField("LiftGasUsed", Nothing, FutureDataType.ftdouble)
        Me.AddField("Voidage", Nothing, FutureDataType.ftdouble)
        Me.AddField("Replacement", Nothing, FutureDataType.ftdouble)
        Me.AddField("InjectionGas", Nothing, FutureDataType.ftdouble)
        Me.AddField("InjectionWater", Nothing, FutureDataType.ftdouble)
        Me.AddField("OperatingDays", Nothing, FutureDataType.ftdouble)
        ' The column here is named ActiveWells2, while SqlInsertStringForProfileArray writes
        ' ActiveWells; a change to either name must match that table's schema.
        Me.AddField("ActiveWells2", Nothing, FutureDataType.ftdouble)
        Me.AddField("AbandonedWells", Nothing, FutureDataType.ftdouble)
        Me.AddField("FlowingWells", Nothing, FutureDataType.ftdouble)
        Me.AddField("ProducingWells", Nothing, FutureDataType.ftdouble)
        Me.AddField("InjectingWells", Nothing, FutureDataType.ftdouble)
        Me.AddField("ShutInWells", Nothing, FutureDataType.ftdouble)
        Me.AddField("LocalReservoirPressure", Nothing, FutureDataType.ftdouble)
        Me.AddField("ReservoirOrInPressure", Nothing, FutureDataType.ftdouble)
        Me.AddField("OutPressure", Nothing, FutureDataType.ftdouble)
        Me.AddField("OilPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("CondensatePerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("GasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("ProducedGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("SolutionGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("WaterPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("LiftGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("LiftGasUsedPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("VoidagePerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("ReplacementPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("InjectionGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("InjectionWaterPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("UptimeFraction", Nothing, FutureDataType.ftdouble)
        Me.AddField("CalendarDaysInPeriod", Nothing, FutureDataType.ftdouble)
        Me.AddField("OilCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("TotalGasCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("ProdGasCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("LiftGasCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("LiftGasUsedCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("VoidageCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("ReplacementCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("InjGasCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("WaterCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("InjWaterCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("LiquidCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("UserFluid", Nothing, FutureDataType.ftdouble)
        Me.AddField("UserFluidPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("UserFluidCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("PowerSupplied", Nothing, FutureDataType.ftdouble)
        Me.AddField("PowerSuppliedPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("PowerSuppliedCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("PowerUsed", Nothing, FutureDataType.ftdouble)
        Me.AddField("PowerUsedPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("PowerUsedCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("PowerGenerated", Nothing, FutureDataType.ftdouble)
        Me.AddField("PowerGeneratedPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("PowerGeneratedCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("GHG", Nothing, FutureDataType.ftdouble)
        Me.AddField("GHGPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("GHGCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("Flare", Nothing, FutureDataType.ftdouble)
        Me.AddField("FlarePerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("FlareCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("FuelGas", Nothing, FutureDataType.ftdouble)
        Me.AddField("FuelGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("FuelGasCapacity", Nothing, FutureDataType.ftdouble)
        Me.AddField("FuelOil", Nothing, FutureDataType.ftdouble)
        Me.AddField("FuelOilPerCalendarDay", Nothing, FutureDataType.ftdouble)
        Me.AddField("FuelOilCapacity", Nothing, FutureDataType.ftdouble)
    End Sub

End Class


''' <summary>
''' Writes to the same CumulativesandPressures table as its parent and adds gas composition and oil
''' density columns after the parent's columns.
''' </summary>
Friend Class SqlInsertStringForProductionAndCompositionProfile

    Inherits SqlInsertStringForProductionProfile

    ''' <summary>
    ''' MyBase.New registers every column of SqlInsertStringForProductionProfile and sets TableName,
    ''' so this constructor only appends.
    ''' </summary>
    Public Sub New(ByVal DatabaseToWriteTo As FUTUREDatabase)
        MyBase.New(DatabaseToWriteTo)
        Dim componentIdx As Integer
        ' Builds the names Gas_C1 through Gas_C7 by joining the loop counter to the prefix; for
        ' example componentIdx = 3 gives "Gas_C3". Together with the six named calls below, this
        ' adds 13 ftdouble columns.
        For componentIdx = 1 To 7
            Me.AddField("Gas_C" & componentIdx, Nothing, FutureDataType.ftdouble)
        Next
        Me.AddField("Gas_CO2", Nothing, FutureDataType.ftdouble)
        Me.AddField("Gas_N2", Nothing, FutureDataType.ftdouble)
        Me.AddField("Gas_H2S", Nothing, FutureDataType.ftdouble)
        Me.AddField("Gas_Other", Nothing, FutureDataType.ftdouble)
        Me.AddField("Gas_SpecificGravity", Nothing, FutureDataType.ftdouble)
        ' This scalar form writes OilDensity_API, while
        ' SqlInsertStringForProfileAndCompositionArray writes OilDensity_SG.
        Me.AddField("OilDensity_API", Nothing, FutureDataType.ftdouble)
    End Sub

End Class

''' <summary>
''' Writes one payment entry to the PaymentsMade table; only DatePoint and CashAmount are given an
''' explicit type.
''' </summary>
Friend Class SqlInsertionForPayments

    Inherits SqlInsertion

    Public Sub New(ByVal DatabaseToWriteTo As FUTUREDatabase)
        MyBase.New(DatabaseToWriteTo)
        Me.TableName = "PaymentsMade"
        ' Run, PaymentName, EntityName, CashFlow and CurrencyUnit pass only a name, so they take
        ' AddField's default type and initial value.
        AddField("Run")
        AddField("PaymentName")
        AddField("DatePoint", Nothing, FutureDataType.ftDate)
        AddField("EntityName")
        AddField("CashFlow")
        AddField("CurrencyUnit")
        ' CashAmount is the only numeric column in this table; the currency it is in is held as a
        ' separate CurrencyUnit column.
        AddField("CashAmount", Nothing, FutureDataType.ftdouble)
    End Sub

End Class

''' <summary>
''' Writes to the FlowPressureArrays table: five descriptive columns followed by six series stored
''' as binary large objects.
''' </summary>
Friend Class SqlInsertionForFlowPressureRelation

    Inherits SqlInsertion

    Public Sub New(ByVal DatabaseToWriteTo As FUTUREDatabase)
        MyBase.New(DatabaseToWriteTo)
        Me.TableName = "FlowPressureArrays"
        AddField("Run")
        AddField("Name")
        ' DatePoint is a single ftDate here, so each row holds the arrays for one date.
        AddField("DatePoint", Nothing, FutureDataType.ftDate)
        AddField("FlowType")
        AddField("CalculationType")
        ' Every column from JunctionPressure to LiftGasPerOpDay is typed ftBinaryLargeObject, so
        ' whole arrays are written into one field each rather than as separate rows.
        AddField("JunctionPressure", Nothing, FutureDataType.ftBinaryLargeObject)
        AddField("BoundaryPressure", Nothing, FutureDataType.ftBinaryLargeObject)
        AddField("OilPerOpDay", Nothing, FutureDataType.ftBinaryLargeObject)
        AddField("TotalGasPerOpDay", Nothing, FutureDataType.ftBinaryLargeObject)
        AddField("WaterPerOpDay", Nothing, FutureDataType.ftBinaryLargeObject)
        AddField("LiftGasPerOpDay", Nothing, FutureDataType.ftBinaryLargeObject)
    End Sub
End Class

''' <summary>
''' Writes to the ProfileArrays table, where each profile quantity is a whole series held in one
''' binary large object column, bounded by the ftDate columns DateOfFirstData and DateOfLastData.
''' </summary>
Friend Class SqlInsertStringForProfileArray

    Inherits SqlInsertion


    ''' <summary>
    ''' As with the scalar writer, the base constructor runs first;
    ''' SqlInsertStringForProfileAndCompositionArray then depends on this full column list already
    ''' being registered.
    ''' </summary>
    Public Sub New(ByVal DatabaseToWriteTo As FUTUREDatabase)
        MyBase.New(DatabaseToWriteTo)
        Me.TableName = "ProfileArrays"
        Me.AddField("Run")
        Me.AddField("Name")
        Me.AddField("EntityId")
        Me.AddField("DateOfFirstData", Nothing, FutureDataType.ftDate)
        Me.AddField("DateOfLastData", Nothing, FutureDataType.ftDate)
        ' UsesCompressedArrays is the only column in this file registered with a non-Nothing
        ' initial value, True, while RatesCalculatedFromCumulatives starts as Nothing.
        Me.AddField("UsesCompressedArrays", True, FutureDataType.ftBoolean)
        Me.AddField("RatesCalculatedFromCumulatives", Nothing, FutureDataType.ftBoolean)
        ' DatePoint and Notes are themselves binary large objects here, so the dates travel as a
        ' series alongside the value series.
        Me.AddField("DatePoint", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Notes", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Oil", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Condensate", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("TotalGas", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("ProducedGas", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("SolutionGas", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Water", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Liquid", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("LiftGas", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("LiftGasUsed", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Voidage", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Replacement", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("InjectionGas", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("InjectionWater", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("PowerSupplied", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("PowerUsed", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("PowerGenerated", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("GHG", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("OperatingDays", Nothing, FutureDataType.ftBinaryLargeObject)
        ' The name ActiveWells differs from the ActiveWells2 column written by
        ' SqlInsertStringForProductionProfile.
        Me.AddField("ActiveWells", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("AbandonedWells", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("FlowingWells", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("ProducingWells", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("InjectingWells", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("ShutInWells", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("LocalReservoirPressure", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("ReservoirOrInPressure", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("OutPressure", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("OilPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("CondensatePerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("TotalGasPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("ProducedGasPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("SolutionGasPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("WaterPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("LiquidPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("LiftGasPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("LiftGasUsedPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("VoidagePerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("ReplacementPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("InjectionGasPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("InjectionWaterPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("PowerSuppliedPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("PowerUsedPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("PowerGeneratedPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("GHGPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("UptimeFraction", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("OilCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("TotalGasCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        ' Several capacity columns use longer names than the scalar table (ProducedGasCapacity,
        ' InjectionGasCapacity, InjectionWaterCapacity versus ProdGasCapacity, InjGasCapacity,
        ' InjWaterCapacity), so the two column lists are not interchangeable.
        Me.AddField("ProducedGasCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("LiftGasCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("LiftGasUsedCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("VoidageCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("ReplacementCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("InjectionGasCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("WaterCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("InjectionWaterCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("LiquidCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("PowerSuppliedCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("PowerUsedCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("PowerGeneratedCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("GHGCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("UserFluid", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("UserFluidPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("UserFluidCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Flare", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("FlarePerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("FlareCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("FuelGas", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("FuelGasPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("FuelGasCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("FuelOil", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("FuelOilPerCalendarDay", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("FuelOilCapacity", Nothing, FutureDataType.ftBinaryLargeObject)
        ' NoCompositionData is registered as the last column of the base array table, so the
        ' composition subclass's columns are always added after it.
        Me.AddField("NoCompositionData", Nothing, FutureDataType.ftBoolean)
    End Sub

End Class

''' <summary>
''' Adds gas composition series and an oil density series to the ProfileArrays columns registered by
''' SqlInsertStringForProfileArray.
''' </summary>
Friend Class SqlInsertStringForProfileAndCompositionArray

    Inherits SqlInsertStringForProfileArray

    ''' <summary>
    ''' MyBase.New sets TableName and every base column, including NoCompositionData, before the 13
    ''' columns below are added.
    ''' </summary>
    Public Sub New(ByVal DatabaseToWriteTo As FUTUREDatabase)
        MyBase.New(DatabaseToWriteTo)
        Dim componentIdx As Integer
        ' The same 1 To 7 loop as the scalar subclass produces Gas_C1 through Gas_C7, but each is
        ' typed ftBinaryLargeObject so it holds a whole series.
        For componentIdx = 1 To 7
            Me.AddField("Gas_C" & componentIdx, Nothing, FutureDataType.ftBinaryLargeObject)
        Next
        Me.AddField("Gas_CO2", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Gas_N2", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Gas_H2S", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Gas_Other", Nothing, FutureDataType.ftBinaryLargeObject)
        Me.AddField("Gas_SpecificGravity", Nothing, FutureDataType.ftBinaryLargeObject)
        ' This array form writes OilDensity_SG rather than the OilDensity_API column written by
        ' SqlInsertStringForProductionAndCompositionProfile.
        Me.AddField("OilDensity_SG", Nothing, FutureDataType.ftBinaryLargeObject)
    End Sub

End Class
