' Declares the database tables that hold run profiles, entity types, payments and network diagrams
' for FUTUREDatabase, one private routine per table. Each routine follows the same three steps: it
' creates a DatabaseTableSpecification bound to this database, attaches columns by constructing
' ColumnSpecification objects against that specification, and then calls UpdateDatabase. Most of
' the tables lead with a string Run column that carries the strongest index request, so rows are
' grouped by run. The routines share no state apart from the database instance passed in as Me, so
' they can run in any order.
Imports FUTURES.Core.Interfaces
Imports FutureUtilities
Imports System.Data.SqlServerCe
Imports Microsoft.Data.SqlClient
Imports SpreadsheetGear
Imports Devart.Data.SQLite
Imports Devart.Data.Oracle
Imports Newtonsoft.Json
Imports System.Data.Common
Imports Devart.Data
Imports FUTURES.Core.Numerics
Imports FUTURES.Core.py
Partial Public Class FUTUREDatabase
    Inherits GenericWriteableDatabase

    ''' <summary>
    ''' Declares the CumulativesandPressures table, which stores one row per Run, Name, EntityId and
    ''' DatePoint. Every quantity is a double, so each date is stored as its own row. Its column
    ''' names must stay in step with the code that reads and writes the table, because the table is
    ''' rebuilt from this list.
    ''' </summary>
    Private Sub UpdateCumulativesAndPressuresTable()
        Dim lTableSpec As New FUTUREDatabase.DatabaseTableSpecification(Me, "CumulativesandPressures", True)
        ' The Oracle size string is set on this table, on ProfileArrays and on PaymentsMade, but
        ' not on ProfileEntityTypes or GUINetworks.
        lTableSpec.OracleSizeSpecification = "1M"
        ' Run is the only column here that asks for a clustered index or the leading place in an
        ' index-oriented table, which puts rows of one run next to each other.
        Dim lRunField As FUTUREDatabase.ColumnSpecification = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Run")
        lRunField.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        ' Name and DatePoint (below) ask for a simple index or membership of an index-oriented
        ' table. Together with Run they form the candidate key for this table.
        Dim lNameField As FUTUREDatabase.ColumnSpecification = New ColumnSpecification(lTableSpec, FutureDataType.ftString, "Name")
        lNameField.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable

        ' DatePoint is a plain date per row. ProfileArrays holds the same axis as a binary object
        ' instead.
        Dim lDatePointField As FUTUREDatabase.ColumnSpecification = New ColumnSpecification(lTableSpec, FutureDataType.ftDate, "DatePoint")
        lDatePointField.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable

        ' EntityId asks only for a simple index and is never part of an index-oriented layout, so
        ' lookups by entity get their own index.
        Dim lEntityIdField As FUTUREDatabase.ColumnSpecification = New ColumnSpecification(lTableSpec, FutureDataType.ftString, "EntityId")
        lEntityIdField.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly

        ' lColumn is reassigned on every line and never read. Each column reaches the table only
        ' through the lTableSpec argument to its constructor, so overwriting the variable drops
        ' nothing.
        Dim lColumn As FUTUREDatabase.ColumnSpecification
        ' Most volume quantities come as a pair: the quantity and its PerCalendarDay companion.
        ' Both are stored as separate doubles, and neither is derived from the other in this code.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Oil")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "OilPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Condensate")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "CondensatePerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "GasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Water")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "WaterPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "LiftGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "LiftGasPerCalendarDay")
        ' The gas quantities are ProducedGas, InjectionGas, SolutionGas and LiftGas, each with a
        ' per-calendar-day column. This table has no TotalGas or Liquid columns, although
        ' ProfileArrays does.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "ProducedGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "ProducedGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "InjectionGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "InjectionGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "SolutionGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "SolutionGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "InjectionWater")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "InjectionWaterPerCalendarDay")
        ' There are three pressure columns, stored as raw doubles with no unit column beside them.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "ReservoirOrInPressure")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "OutPressure")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "LocalReservoirPressure")
        ' OperatingDays, CalendarDaysInPeriod and UptimeFraction are stored independently.
        ' CalendarDaysInPeriod exists only in this table and not in ProfileArrays.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "OperatingDays")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "CalendarDaysInPeriod")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "UptimeFraction")
        ' The well-count column here is named ActiveWells2, while ProfileArrays uses ActiveWells.
        ' Code that maps between the two tables has to handle the name change.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "ActiveWells2")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "AbandonedWells")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "FlowingWells")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "ProducingWells")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "InjectingWells")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "ShutInWells")
        ' The gas composition runs from Gas_C1 to Gas_C7, followed by CO2, N2, H2S, Other and
        ' specific gravity. Each is a separate double on the row.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_C1")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_C2")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_C3")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_C4")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_C5")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_C6")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_C7")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_CO2")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_N2")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_H2S")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_Other")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Gas_SpecificGravity")
        ' The oil density column is OilDensity_API here but OilDensity_SG in ProfileArrays. The
        ' two names are not interchangeable when copying data between the tables.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "OilDensity_API")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Choke_64thInch")
        ' Capacity columns use the short names ProdGasCapacity, InjGasCapacity and
        ' InjWaterCapacity. ProfileArrays spells these out in full, for example
        ' ProducedGasCapacity.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "OilCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "TotalGasCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "ProdGasCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "LiftGasCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "InjGasCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "WaterCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "InjWaterCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "LiquidCapacity")
        ' From UserFluid through FuelOil, every quantity has three columns: the value, its
        ' PerCalendarDay rate and its Capacity. Adding a new quantity in the same style means
        ' adding all three here and in ProfileArrays.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "UserFluid")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "UserFluidPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "UserFluidCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "PowerSupplied")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "PowerSuppliedPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "PowerSuppliedCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "PowerUsed")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "PowerUsedPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "PowerUsedCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "PowerGenerated")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "PowerGeneratedPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "PowerGeneratedCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "GHG")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "GHGPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "GHGCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "LiftGasUsed")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "LiftGasUsedPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "LiftGasUsedCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Voidage")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "VoidagePerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "VoidageCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Replacement")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "ReplacementPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "ReplacementCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "Flare")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "FlarePerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "FlareCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "FuelGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "FuelGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "FuelGasCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "FuelOil")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "FuelOilPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "FuelOilCapacity")
        ' Notes is a string here, while ProfileArrays stores Notes as a binary object.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Notes")
        ' UpdateDatabase is called only after every column has been attached, so the specification
        ' is complete when it is applied to the database.
        lTableSpec.UpdateDatabase()
    End Sub
    ''' <summary>
    ''' Declares the ProfileArrays table, which holds one row per Run, Name and EntityId. Each
    ''' quantity is a whole series packed into a binary large object rather than one row per date.
    ''' The date axis itself (DatePoint) is also a binary column, so the series can only be read
    ''' together with it.
    ''' </summary>
    Private Sub UpdateProfileArraysTable()
        Dim lTableSpec As New FUTUREDatabase.DatabaseTableSpecification(Me, "ProfileArrays", True)
        ' The Oracle size string is the same as for CumulativesandPressures.
        lTableSpec.OracleSizeSpecification = "1M"
        ' The index layout matches CumulativesandPressures, except that no DatePoint column joins
        ' the key. Dates live inside the DatePoint binary object, so Run and Name are the only
        ' index-oriented members.
        Dim lRunField As FUTUREDatabase.ColumnSpecification = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Run")
        lRunField.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        Dim lNameField As FUTUREDatabase.ColumnSpecification = New ColumnSpecification(lTableSpec, FutureDataType.ftString, "Name")
        lNameField.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable

        ' EntityId again asks only for a simple index.
        Dim lEntityIdField As FUTUREDatabase.ColumnSpecification = New ColumnSpecification(lTableSpec, FutureDataType.ftString, "EntityId")
        lEntityIdField.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly

        Dim lColumn As FUTUREDatabase.ColumnSpecification
        ' The first and last dates are plain date columns, kept beside the binary series. A date
        ' range can therefore be filtered in SQL without reading the DatePoint object.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftDate, "DateOfFirstData")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftDate, "DateOfLastData")
        ' These three flags are stored as booleans next to the series. The code here does not set
        ' or interpret them.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBoolean, "UsesCompressedArrays")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBoolean, "RatesCalculatedFromCumulatives")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBoolean, "NoCompositionData")
        ' Every column from here to Notes is a binary large object. The column type says nothing
        ' about the element type inside; that is fixed by whatever writes and reads the bytes.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "DatePoint")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Oil")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "OilPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Condensate")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "CondensatePerCalendarDay")
        ' This table carries TotalGas and Liquid series, each with a per-calendar-day column.
        ' CumulativesandPressures has neither.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "TotalGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "TotalGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Water")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "WaterPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Liquid")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "LiquidPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "LiftGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "LiftGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "ProducedGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "ProducedGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "InjectionGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "InjectionGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "SolutionGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "SolutionGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "InjectionWater")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "InjectionWaterPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "ReservoirOrInPressure")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "OutPressure")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "LocalReservoirPressure")
        ' Only OperatingDays and UptimeFraction appear here. There is no CalendarDaysInPeriod
        ' series.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "OperatingDays")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "UptimeFraction")
        ' The column is named ActiveWells here, without the suffix used in
        ' CumulativesandPressures.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "ActiveWells")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "AbandonedWells")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "FlowingWells")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "ProducingWells")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "InjectingWells")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "ShutInWells")
        ' The composition columns use the same names as in CumulativesandPressures, so they can be
        ' matched by name.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_C1")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_C2")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_C3")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_C4")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_C5")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_C6")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_C7")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_CO2")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_N2")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_H2S")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_Other")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Gas_SpecificGravity")
        ' The density series is OilDensity_SG, unlike the OilDensity_API column in
        ' CumulativesandPressures.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "OilDensity_SG")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Choke_64thInch")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "OilCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "TotalGasCapacity")
        ' Capacity names are written out in full here: ProducedGasCapacity, InjectionGasCapacity
        ' and InjectionWaterCapacity.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "ProducedGasCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "LiftGasCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "InjectionGasCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "WaterCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "InjectionWaterCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "LiquidCapacity")
        ' As in CumulativesandPressures, each quantity from UserFluid onward has a value, a
        ' PerCalendarDay and a Capacity column, but each is held as a binary object.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "UserFluid")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "UserFluidPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "UserFluidCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "PowerSupplied")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "PowerSuppliedPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "PowerSuppliedCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "PowerUsed")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "PowerUsedPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "PowerUsedCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "PowerGenerated")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "PowerGeneratedPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "PowerGeneratedCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "GHG")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "GHGPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "GHGCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "LiftGasUsed")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "LiftGasUsedPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "LiftGasUsedCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Voidage")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "VoidagePerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "VoidageCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Replacement")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "ReplacementPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "ReplacementCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Flare")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "FlarePerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "FlareCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "FuelGas")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "FuelGasPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "FuelGasCapacity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "FuelOil")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "FuelOilPerCalendarDay")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "FuelOilCapacity")
        ' Notes is a binary object in this table, so text stored here is not directly searchable
        ' in SQL.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBinaryLargeObject, "Notes")
        ' The table is applied only after all its columns are declared.
        lTableSpec.UpdateDatabase()
    End Sub
    ''' <summary>
    ''' Declares the ProfileEntityTypes table, with one row per entity in a run. It records the
    ''' entity's type, its start date and the names of its parent field, reservoir, node, project
    ''' and project group, all as strings.
    ''' </summary>
    Private Sub UpdateProfileEntityTypesTable()
        ' No Oracle size string is set for this table.
        Dim lTableSpec As New FUTUREDatabase.DatabaseTableSpecification(Me, "ProfileEntityTypes", True)
        Dim lRunField As FUTUREDatabase.ColumnSpecification = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Run")
        ' Run is the only indexed column here, and it asks for a clustered or a simple index.
        ' Lookups by Entity or by a parent name have no index of their own.
        lRunField.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple

        Dim lColumn As FUTUREDatabase.ColumnSpecification
        ' Entity and Type are free strings with no index, so a search by entity within a run scans
        ' the rows of that run.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Entity")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Type")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftDate, "StartDate")
        ' The five parent columns hold names as strings, not row identifiers, so no link to
        ' another table is enforced here.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "ParentField")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "ParentReservoir")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "ParentNode")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "ParentProject")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "ParentProjectGroup")
        ' The table is applied once all columns are declared.
        lTableSpec.UpdateDatabase()
    End Sub

    ''' <summary>
    ''' Declares the PaymentsMade table, with one row per payment amount on a date. Each row is
    ''' tagged with its run, payment name, entity, cash-flow name and currency.
    ''' </summary>
    Private Sub UpdatePaymentsMadeTable()
        Dim lTableSpec As New FUTUREDatabase.DatabaseTableSpecification(Me, "PaymentsMade", True)
        ' The Oracle size string is the same as for the profile tables.
        lTableSpec.OracleSizeSpecification = "1M"
        Dim lRunField As FUTUREDatabase.ColumnSpecification = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Run")
        ' Run asks for a clustered or simple index, the same request as in ProfileEntityTypes.
        lRunField.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple

        Dim lColumn As FUTUREDatabase.ColumnSpecification
        ' PaymentName carries no index.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "PaymentName")

        ' EntityName gets a simple index, so payments can be looked up by entity across runs.
        Dim lEntityField As FUTUREDatabase.ColumnSpecification = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "EntityName")
        lEntityField.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly

        ' DatePoint is a plain date with no index, so date filtering relies on the Run or
        ' EntityName indexes narrowing the rows first.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftDate, "DatePoint")


        ' CashFlow is a string with a simple index, which allows grouping or filtering by
        ' cash-flow name.
        Dim lCashFlowField As FUTUREDatabase.ColumnSpecification = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "CashFlow")
        lCashFlowField.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly

        ' CashAmount is a double with no unit attached. The next column, CurrencyUnit, holds the
        ' unit as a separate string, so amounts in different currencies can sit in the same table.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "CashAmount")

        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "CurrencyUnit")

        ' The table is applied after all columns are declared.
        lTableSpec.UpdateDatabase()
    End Sub

    ''' <summary>
    ''' Declares the GUINetworks table, which holds the display and calculation settings of each
    ''' network in a run. These cover window placement, colours, background image geometry, map
    ''' extent and a few solver flags.
    ''' </summary>
    Private Sub UpdateGUINetworksTable()
        Dim lTableSpec As New FUTUREDatabase.DatabaseTableSpecification(Me, "GUINetworks", True)
        ' The id column is added before any other column, which makes this the only table in this
        ' set with one. Its rows can therefore be addressed by id as well as by Run and Network.
        lTableSpec.AddIdColumn()
        Dim lRunField As FUTUREDatabase.ColumnSpecification = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Run")
        ' Run asks for a clustered index or the leading place in an index-oriented table, as in
        ' the profile tables.
        lRunField.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        ' Network joins Run as a simple index or an index-oriented member, so one network in a run
        ' is found by these two columns.
        Dim lNetworkField As FUTUREDatabase.ColumnSpecification = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Network")
        lNetworkField.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable

        Dim lColumn As FUTUREDatabase.ColumnSpecification
        ' Type, UptimeFactorsIndependent and CalculationType are stored as strings. This table
        ' does not constrain their values.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "Type")
        ' QuickViews and Remarks use the memo type rather than the string type used for the other
        ' text columns here.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftMemo, "QuickViews")
        ' BoundaryPressure is a single double per network, unlike the per-date pressures in the
        ' profile tables.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "BoundaryPressure")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "UptimeFactorsIndependent")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "CalculationType")
        ' The four window coordinates are integers, while the background image and map coordinates
        ' further down are doubles.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftInteger, "WindowLeft")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftInteger, "WindowTop")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftInteger, "WindowHeight")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftInteger, "WindowWidth")
        ' There are three separate colour columns, BackColour, BackColorName and BackColorHTML
        ' (declared below), each stored as a string. Nothing here keeps them consistent with each
        ' other.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "BackColour")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "BackColorName")
        ' The boolean layout flags FitImageToMap, StraightLines and IsImageFixedAspectRatio are
        ' stored per network.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBoolean, "FitImageToMap")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "NodeIconZoomFactor")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBoolean, "StraightLines")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftMemo, "Remarks")
        ' The background image is referenced by a GUID kept as a string, not stored in this table.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "BackgroundImageGuid")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "NodeDisplayType")
        ' SimplexEPS is stored as a double per network. The code here does not interpret it.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "SimplexEPS")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBoolean, "UseUllageFromWellDowntime")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftString, "BackColorHTML")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftBoolean, "IsImageFixedAspectRatio")
        ' The five background image values (top, left, width, height and angle) are doubles, so
        ' fractional positions and rotation survive a save and reload.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "BackgroundImageTop")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "BackgroundImageLeft")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "BackgroundImageWidth")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "BackgroundImageHeight")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "BackgroundImageAngle")
        ' The map extent is stored as four doubles, separate from the background image geometry.
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "MapTop")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "MapLeft")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "MapWidth")
        lColumn = New FUTUREDatabase.ColumnSpecification(lTableSpec, FutureDataType.ftdouble, "MapHeight")
        ' The table is applied only after its id column and all data columns are declared.
        lTableSpec.UpdateDatabase()
    End Sub


End Class
