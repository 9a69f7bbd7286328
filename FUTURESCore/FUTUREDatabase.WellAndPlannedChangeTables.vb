' Defines the column layouts of three tables (GUIWells, TimeStepsSpecifications and
' GUIPlannedChanges) and applies each layout to the database. Each method follows the same
' pattern. It creates a DatabaseTableSpecification bound to Me and declares columns by
' constructing ColumnSpecification objects that receive that specification. Key columns get their
' index requirements inside With blocks, and the method ends with UpdateDatabase. The methods do
' not call or depend on each other, but within each one the UpdateDatabase call has to come after
' every column. Column names are given as string literals, so a name declared in two tables, such
' as MaxOilRate or Cost, is two separate columns.
Option Strict Off
Option Explicit On

Partial Public Class FUTUREDatabase
    Inherits GenericWriteableDatabase

#Region "Database structure"

    ''' <summary>
    ''' Builds the GUIWells layout: an id column, Run and Well as the indexed keys, then the
    ''' per-well settings in the order they are constructed. To add a setting, add one constructor
    ''' line here before the UpdateDatabase call. The type chosen (ftString, ftBoolean, ftdouble,
    ''' ftDate or ftMemo) fixes what values the column can hold.
    ''' </summary>
    Private Sub UpdateGUIWellsTable()
        ' The specification is tied to this database through Me and to the name "GUIWells". Every
        ' column below gets tableSpec in its constructor, which is how it joins this table and not
        ' another.
        Dim tableSpec As New DatabaseTableSpecification(Me, "GUIWells", True)
        ' Holds each newly built ColumnSpecification in turn; columns that need a property set use
        ' a With block on the new object instead.
        Dim column As ColumnSpecification
        ' Called before any other column is declared; TimeStepsSpecifications below has no such
        ' call and so no id column.
        tableSpec.AddIdColumn()
        ' Only GUIWells, of the three tables, sets OracleSizeSpecification; the string "1M" is
        ' passed on as it stands.
        tableSpec.OracleSizeSpecification = "1M"

        ' Run is the leading key and asks for a clustered index or a place in an index-oriented
        ' table; GUIPlannedChanges declares its Run column the same way.
        With New ColumnSpecification(tableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        End With

        ' Well is the second key and takes a simple index or joins Run in an index-oriented table,
        ' so Run and Well together single out a well's row within a run.
        With New ColumnSpecification(tableSpec, FutureDataType.ftString, "Well")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        End With

        ' Columns from here on set no index requirement, so they are built and assigned to column
        ' without a With block.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "OmitFromImpactReport")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "Reservoir")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "Parent")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "Network")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "InStochasticReserves")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "InStochasticRates")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "InStochasticDurations")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "ReportFlowPressureRelation")
        ' Numeric inputs such as InitialPI, GPP_A and GPP_F are ftdouble, while the choice
        ' InflowEquation is stored as ftString.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "InitialPI")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "InflowEquation")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GPP_A")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GPP_F")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ReservoirWellDatumShift")

        ' The datum shift is split into a double value (the line above) and a string option here.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ResWellDatumShiftOption")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ProdIntervalLength")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "DateOnProduction")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WeightFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "InitialFreeGLR")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GasBreakThroughHalfLife")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GasBreakThroughStart")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WellEquilibriumFGLR")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "UseGasDecline")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "GasOptionWithDecline")
        ' Enabled is ftString in this table but ftBoolean in GUIPlannedChanges, so code reading
        ' both tables cannot treat the two Enabled columns alike.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "Enabled")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WellUptime")
        ' Six rate limits follow: oil, water, liquid, gas, produced gas and lift gas.
        ' GUIPlannedChanges declares columns with the same six names, and each table keeps its own
        ' copy.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxOilRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxWaterRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxLiquidRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxGasRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxProdGasRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxLiftGasRate")
        ' GasLiftTargetTGLR also appears in GUIPlannedChanges; TglrConstraintOption and
        ' TGLRonlyBelowMaxLiftGas exist only here.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GasLiftTargetTGLR")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "TglrConstraintOption")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "TGLRonlyBelowMaxLiftGas")
        ' Four Udf weights, one each for oil, water, produced gas and lift gas, all ftdouble.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UdfOilWeight")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UdfWaterWeight")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UdfProdGasWeight")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UdfLiftGasWeight")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "RampUpDuration")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "RampUpStartFraction")
        ' One constant plus six per-quantity power terms (oil, total gas, lift gas, water,
        ' injected gas and injected water), all doubles, so a fractional value such as 0.5 is
        ' stored as given.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PowerUsedConstant")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PowerUsedPerOil")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PowerUsedPerTotalGas")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PowerUsedPerLiftGas")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PowerUsedPerWater")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PowerUsedPerInjGas")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PowerUsedPerInjWater")
        ' The abandonment limits here are BSW, GOR, oil rate and gas rate. GUIPlannedChanges has
        ' AbandonmentWaterCut where this table has AbandonmentBSW, so the two tables do not share
        ' that column name.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "AbandonmentBSW")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "AbandonmentGOR")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "AbandonmentOilRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "AbandonmentGasRate")
        ' ProdModel and DeclineFitMethod are string choices, and AutoFitFailed is a boolean flag
        ' stored beside them.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ProdModel")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "DeclineFitMethod")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "AutoFitFailed")

        ' Incremental-profile settings: one boolean followed by three string columns.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "IncrementalProfile")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ProfileType")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "IncrementRecipient")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "SingleWellForIncAcc")

        ' TableRun gets only a simple index, unlike Run. It can be searched on its own but takes
        ' no part in a clustered or index-oriented key.
        With New ColumnSpecification(tableSpec, FutureDataType.ftString, "TableRun")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOnly
        End With

        ' The remaining Table and Join columns carry no index requirement.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "TableEntity")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "Drawdown")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "TableIndexVariable")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "TableStartOption")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "TableStartValue")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "TableJoinOption")
        ' Two cumulative doubles that sit with the string TableJoinOption declared just above.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "JoinTableCumulative")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "JoinHistoricalCumulative")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UptimeUsedInProductionTable")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "TableIsAdjustable")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "HonourTableShutInPeriods")
        ' These three multiplier names are also declared in GUIPlannedChanges, which adds three
        ' more multipliers of its own.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "RateMultiplier")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ReservesMultiplier")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ValueMultiplier")
        ' Oil-cut block: an equation name, then ac, bc, UR, cumulative at plateau start, value on
        ' plateau and plateau fraction. Every parameter except OilCutOnPlateau ends in _cut, and
        ' the oil-rate and gas-rate blocks below repeat this shape.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "OilcutDeclineEquation")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ac_cut")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "bc_cut")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UR_cut")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumOilAtPlateauStart_cut")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "OilCutOnPlateau")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PlateauFraction_cut")
        ' This boolean sits between the oil-cut block and the liquid-rate settings rather than
        ' inside either.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "IndependentRateAndCutDeclines")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "DeclineLiquidCalculationType")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "OilCutPredictionStartOption")
        ' Liquid rate is stored as initial and terminal doubles plus a start option string.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "LiquidRate_Initial")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "LiquidRate_Terminal")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "LiquidRateStartOption")
        ' Oil-rate block with the same shape and the _rate suffix; OilRatePredictionStartOption
        ' closes it.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "OilrateDeclineEquation")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ac_rate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "bc_rate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UR_rate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumOilAtPlateauStart_rate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "OilRateOnPlateau")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PlateauFraction_rate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "OilRatePredictionStartOption")
        ' The gas-rate block uses the _Gasrate suffix, except that its plateau-start cumulative is
        ' named CumGasAtPlateauStart_rate. Anyone looking these columns up by suffix has to allow
        ' for that.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "GasrateDeclineEquation")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ac_Gasrate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "bc_Gasrate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UR_Gasrate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumGasAtPlateauStart_rate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GasRateOnPlateau")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PlateauFraction_Gasrate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "GasRatePredictionStartOption")
        ' CGR and WGR each get a constant and a terminal value; IsCgrChangingInPlateau and
        ' CgrWgrStartOption complete the set.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CgrConstant")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WgrConstant")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "Cgr_Terminal")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "IsCgrChangingInPlateau")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "Wgr_Terminal")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "CgrWgrStartOption")
        ' Tubing and pressure settings: a tubing name, an uptime-loss double, an extrapolation
        ' flag, a datum shift and a pressure-drop flag. The BHP and THP limits follow, with a
        ' string option for the THP limit only.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "TubingName")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UnstableFlowUptimeLoss")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "AllowTubingExtrapolation")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "NodeToPipelineDatumShift")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "ControllablePressureDrop")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "BhpLimit")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ThpLimit")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ThpLimitOption")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "CalculateThp")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "ProduceAtTableRates")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "LocalReservoirPressureOption")
        ' Cumulatives at prediction start, one double per stream plus operating days; note the
        ' shortened PredStart in CumOperatingDaysAtPredStart.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumOilAtPredictionStart")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumGasAtPredictionStart")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumWaterAtPredictionStart")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumProdGasAtPredictionStart")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumInjGasAtPredictionStart")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumInjWaterAtPredictionStart")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumLiftGasAtPredictionStart")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CumOperatingDaysAtPredStart")
        ' Five columns about reading cumulatives from history: a boolean switch, three dates, and
        ' the string name of the database they came from.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "ReadCumsAtPredStartFromHist")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "DateHistCumsHaveBeenReadFor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "DateHistCumsHaveBeenReadOn")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "DateHistCumsActuallyAvailable")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "DBfromWhichHistCumsRead")
        ' UR limits for oil and produced gas. GOR follows as a start option plus initial and
        ' terminal values, mirroring the liquid-rate trio above.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "OilUR_Limit")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ProducedGasUR_Limit")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "GorStartOption")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "Gor_Initial")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "Gor_Terminal")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MinimumDaysShutInIfChoked")
        ' Sign-off columns as name and date pairs for completed, approved and endorsed;
        ' GUIPlannedChanges declares the same six columns.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "CompletedBy")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "CompletedDate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ApprovedBy")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "ApprovedDate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "EndorsedBy")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "EndorsedDate")

        ' Project and ProjectGroupOverriding are also declared in GUIPlannedChanges;
        ' DisabledInScenario exists only here.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "Project")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ProjectGroupOverriding")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "DisabledInScenario")

        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "APIatZeroCumOil")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "delAPI_delCumOil")

        ' Cost, CurrencyUnit and CashFlow match the cost trio in GUIPlannedChanges. ActivityGroup,
        ' CompletionLinkage and CompletionLag likewise appear in both tables.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "Cost")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "CurrencyUnit")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "CashFlow")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WellCountContribution")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ActivityGroup")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "CompletionLinkage")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CompletionLag")
        ' Remarks is the only column in this table declared as ftMemo rather than ftString.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftMemo, "Remarks")
        ' Comes after every column constructor, so the full column list above is in tableSpec when
        ' the layout is applied.
        tableSpec.UpdateDatabase()
    End Sub

    ''' <summary>
    ''' Builds TimeStepsSpecifications: Run plus five columns. There is no AddIdColumn call, so Run
    ''' is the only key column.
    ''' </summary>
    Private Sub UpdateTimeStepsSpecificationsTable()
        ' Same pattern as GUIWells, but no size specification is set.
        Dim tableSpec As New DatabaseTableSpecification(Me, "TimeStepsSpecifications", True)
        Dim column As ColumnSpecification
        ' Run uses ftClusteredOrSimple here, unlike the Run columns of the other two tables, which
        ' also allow a place in an index-oriented table.
        With New ColumnSpecification(tableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        End With

        ' StartDate and EndDate are ftDate. StepLengthUnit is a string while PrimaryStepLength is
        ' a double, so a length such as 1.5 can be stored.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "StartDate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "EndDate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "StepLengthUnit")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PrimaryStepLength")
        ' The only ftInteger column in this table, so it holds whole counts such as 4, never a
        ' fraction such as 2.5.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftInteger, "SubstepsPerPrimaryStep")
        ' Runs after all six columns have been declared.
        tableSpec.UpdateDatabase()
    End Sub

    ''' <summary>
    ''' Builds GUIPlannedChanges, keyed by Run and NameOfChange. It holds the values a planned
    ''' change carries: constraint limits, transformation and carry-through factors, and platform
    ''' and pipeline references. It also holds repeat scheduling, multipliers, fuel and flare terms,
    ''' and the project, cost and sign-off columns shared with GUIWells.
    ''' </summary>
    Private Sub UpdateGUIPlannedChangesTable()
        Dim tableSpec As New DatabaseTableSpecification(Me, "GUIPlannedChanges", True)
        Dim column As ColumnSpecification
        ' As in GUIWells, the id column is added before the key columns.
        tableSpec.AddIdColumn()
        ' Run takes the same index requirement as in GUIWells.
        With New ColumnSpecification(tableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        End With
        ' NameOfChange takes the place Well has in GUIWells as the second indexed key.
        With New ColumnSpecification(tableSpec, FutureDataType.ftString, "NameOfChange")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        End With
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "OmitFromImpactReport")
        ' DateOfChange is the first of five ftDate columns in this table, with RepeatEndDate and
        ' the three sign-off dates.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "DateOfChange")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "NewUptime")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "NewConstraints")
        ' NewCarryThroughFactors and NewTransformationFactors are booleans declared ahead of the
        ' factor values they are named after, and UseTransformationFactors follows them.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "NewCarryThroughFactors")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "NewTransformationFactors")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "UseTransformationFactors")
        ' Nine transformation factors form a full three-by-three grid of oil, gas and water as
        ' source and target, with the source named first. For example, GasToWaterTransFactor is
        ' the gas source paired with the water target.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "OilToOilTransFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "OilToGasTransFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "OilToWaterTransFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GasToOilTransFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GasToGasTransFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GasToWaterTransFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WaterToOilTransFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WaterToGasTransFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WaterToWaterTransFactor")
        ' These six rate limits share their names with GUIWells. LiftGasUsedConstraint and the
        ' Udf, injection, power and GHG constraints that follow exist only in this table.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxOilRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxWaterRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxLiquidRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxGasRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxLiftGasRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "LiftGasUsedConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxProdGasRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UdfConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "InjectionGasConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "InjectionWaterConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PowerConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GhgConstraint")
        ' Abandonment limits are oil rate, gas rate, water cut and GOR; AbandonmentWaterCut stands
        ' where GUIWells has AbandonmentBSW.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "AbandonmentOilRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "AbandonmentGasRate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "AbandonmentWaterCut")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "AbandonmentGOR")
        ' CO2 and H2S fractions, water cut, TGOR and PGOR constraints are all doubles, and so is
        ' MaxWellCount, which is ftdouble rather than ftInteger.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CO2FractionConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "H2SFractionConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WaterCutConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "TGORConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PGORConstraint")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "MaxWellCount")
        ' Four carry-through factors (oil, water, gas and Udf) followed by the
        ' VariableCarryThroughFactors flag.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "OilCarryThroughFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "WaterCarryThroughFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GasCarryThroughFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UdfCarryThroughFactor")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "VariableCarryThroughFactors")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ConstraintType")
        ' The platform and pipeline references are all strings: a new platform, the platform to
        ' change, a destination, a new step parent, a new pipeline, a pipeline table and
        ' SetOfPipelineChanges. UnstableFlowUptimeLoss, a double as in GUIWells, sits among them.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "NewPlatform")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "PlatformToChange")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "DestinationPlatform")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "NewStepParent")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "NewPipeline")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "PipelineTable")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "UnstableFlowUptimeLoss")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "SetOfPipelineChanges")

        ' RepeatEveryNTimeSteps, RepeatInterval and RepeatTimeUnit are all ftInteger. The time
        ' unit is therefore stored as a number here, unlike the string StepLengthUnit in
        ' TimeStepsSpecifications.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftInteger, "RepeatEveryNTimeSteps")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftInteger, "RepeatInterval")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftInteger, "RepeatTimeUnit")
        ' HasRepeatEndDate is the boolean stored with the ftDate RepeatEndDate.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "HasRepeatEndDate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "RepeatEndDate")

        ' Shares its name with the GasLiftTargetTGLR column of GUIWells.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GasLiftTargetTGLR")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftMemo, "Remarks")
        ' Enabled is ftBoolean here, unlike the ftString Enabled column of GUIWells.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftBoolean, "Enabled")

        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "Project")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ProjectGroupOverriding")

        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "Cost")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "CurrencyUnit")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "CashFlow")

        ' Three doubles; GUIWells holds the related starting values as InitialPI, BhpLimit and
        ' ThpLimit.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "NewPi")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "NewBhp")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "NewThp")

        ' Six multipliers: the three also found in GUIWells, plus GHG, power used and fuel
        ' consumption.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "RateMultiplier")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ReservesMultiplier")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "ValueMultiplier")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "GhgMultiplier")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "PowerUsedMultiplier")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "FuelConsumptionMultiplier")
        ' Fuel and flare terms, all doubles: gas and oil per kW, constant gas and oil rates, a
        ' flare fraction and a flare rate constant.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "FuelGas_Per_kW")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "FuelOil_Per_kW")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "FuelGasRateConstant")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "FuelOilRateConstant")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "FlareFraction")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "FlareRateConstant")
        ' The same six sign-off columns as GUIWells.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "CompletedBy")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "CompletedDate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ApprovedBy")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "ApprovedDate")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "EndorsedBy")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftDate, "EndorsedDate")

        ' The same three activity and completion columns as GUIWells, declared last before the
        ' update.
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "ActivityGroup")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftString, "CompletionLinkage")
        column = New ColumnSpecification(tableSpec, FutureDataType.ftdouble, "CompletionLag")

        ' Reached only after every column above has been constructed, so the whole list is in
        ' tableSpec when it is applied.
        tableSpec.UpdateDatabase()
    End Sub

#End Region 'Database structure
End Class
