Option Strict On

Imports System.ComponentModel
Imports Microsoft.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Devart.Data.Oracle
Imports Devart.Data.SQLite
Imports FutureUtilities


Partial Public Class FUTUREDatabase
    Inherits GenericWriteableDatabase

#Region "Table Specifications"

#Region "Output GUI Packages"

    ''' <summary>
    ''' Builds the GUIPlatforms specification: per-run node settings, constraints, power and GHG
    ''' terms, drawing data and sign-off fields, all in one table. Run and Node are the only
    ''' indexed columns, so lookups on any other column are unindexed.
    ''' </summary>
    Private Sub UpdateGUIPlatformsTable()
        ' Each string passed to ColumnSpecification becomes the column name in this table.
        ' Code that reads a column by name must change whenever that string changes.
        Dim TableSpec As New DatabaseTableSpecification(Me, "GUIPlatforms", True)
        ' Unlike WellsFlowingToNodeOrGroup and CategoryMembership, this table gets an id
        ' column ahead of its other columns.
        TableSpec.AddIdColumn()
        ' Each ColumnSpecification is built inside a With block and never stored, so its
        ' constructor must be what attaches the column to TableSpec. The empty "With ... : End
        ' With" lines below rely on this too. Do not turn them into plain expressions that
        ' drop the TableSpec argument.
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Node")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "LowerNodesAreVisibleInGui") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "VisibleAlways") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Visibility") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "SkipVisibilityCheck") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "KeyNode") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "ReportFlowPressureRelation") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "ReportActivityImpacts") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "SalesAllocationMethod") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "CategoryForSalesAllocation") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "OilValue") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "WaterValue") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "GasValue") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "UdfValue") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "GhgCost") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PowerCost") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Network") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Parent") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "StepParent") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "ReversibleParentFlow") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "ReversibleStepParentFlow") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsLiftGasSupply") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsLiftGasCompressor") : End With

        ' Enabled is a string column, not a boolean like the other on/off flags in this table.
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Enabled") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "Uptime") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsIndependentUptime") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "UptimeOption") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "TwoParentUptimeOption") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "PipelineTableEntity") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "UnstableFlowUptimeLoss") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "NodeToPipelineDatumShift") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "AllowTubingExtrapolation") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "PressureDatumShiftOption") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "ControllablePressureDrop") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ManifoldPressureLimit") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ManifoldPressLimitType") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ThpLimit") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ThpLimitType") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ThpLimitOption") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "MaxPressureResidual") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsProportionalToPressure") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ReferencePressure") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "FractionAtZeroPressure") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "PressureCalcType") : End With

        ' The four PressureCalc arrays are each stored as a single binary large object. The
        ' table does not hold them as one value per row.
        With New ColumnSpecification(TableSpec, FutureDataType.ftBinaryLargeObject, "PressureCalcCompressionRatios") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBinaryLargeObject, "PressureCalcGasRates") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBinaryLargeObject, "PressureCalcHeads") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBinaryLargeObject, "PressureCalcLiquidRates") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "CalculatePressures") : End With

        ' Note: the stuff for phase throughput constraints deliberately differs for wells and nodes and plaforms here: in flow direction we
        ' use totally different names for these parameters (well needs Max..Rate; platform and node need Throughput). 
        ' Equipment allocation constraints are dealt with in UpdateFacilitiesTable() rather than here. 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "MaxOilRate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "MaxWaterRate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "MaxLiquidRate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "MaxGasRate") : End With
        ' Note that a host node could have a constrained multi-context network under it which itself has its own lift gas supply. In this case
        ' it may make sense to specify a constraint on the total produced gas, which would include such lift gas. 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "MaxProdGasRate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "MaxLiftGasRate") : End With
        ' And an amount of lift gas taken from parent or step-parent flow (as for the GasLiftSupply node or platform): 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "LiftGasUsedConstraint") : End With
        ' Need to also have a udf Max...Rate for Udf throughput rates: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "UdfConstraint") : End With
        ' And to make sense for injection networks and facilities, need also axis rates for lift gas, injection gas, injection water  
        ' Note that the injection gas and water constraints only apply to externally imposed gas/water rates, so they are not used for balanced water to be split to 
        ' remote wells: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "InjectionGasConstraint") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "InjectionWaterConstraint") : End With
        ' And need a Constraint on sum of electrical power consumed here, for non-well/platform nodes, set via Facilities multi-node allocation equipment
        ' This and the following will also work in the platform, but will have no effect, which may not be intuitive for users, so we leave them out of the platforms
        ' constraints table: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PowerConstraint") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "GhgConstraint") : End With
        ' We could also implement wells but not platforms and other nodes;  a constraint on the number of active wells flowing to this node: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "MaxWellCount") : End With
        ' And it might make sense, particularly for balanced flow (i.e. not with a tabular network to a platform), to constrain the total fuel gas/oil rate associated with
        ' the "generator balanced" electrical power. 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PowerUsedConstant") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PowerUsedPerOil") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PowerUsedPerTotalGas") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PowerUsedPerLiftGas") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PowerUsedPerWater") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PowerUsedPerInjGas") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PowerUsedPerInjWater") : End With

        ' hydrogen sulphide and CO2 separation constraints: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CO2FractionConstraint") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "H2SFractionConstraint") : End With

        ' And when Constraints Upstream is chosen it makes sense to constrain Water Cut and TGLR/TGOR at nodes, wells and platforms: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "WaterCutConstraint") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "TGLRConstraint") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "TglrConstraintOption") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "TGORConstraint") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PGORConstraint") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ConstraintsEffect") : End With
        ' Wells probably need a set of constraints for environment (not strictly upstream) or simulation models 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "AbandonmentWaterCut") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "AbandonmentGOR") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "AbandonmentOilRate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "AbandonmentGasRate") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "OilCarryThroughFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "WaterCarryThroughFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "GasCarryThroughFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "UdfCarryThroughFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "VariableCarryThroughFactors") : End With

        ' FractionToStepParent is declared ftString, not ftdouble, so code reading it gets
        ' text and must parse it itself.
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "FractionToStepParent") : End With


        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ConstraintType") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsCalendarDayConstraint") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "UseTransformationFactors") : End With
        ' This is a 4 x 4 matrix of transformation factors for (gathering) networks, so 16 parameters
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "OilToOilTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "OilToGasTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "OilToWaterTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "OilToUdfTransFactor") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "GasToOilTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "GasToGasTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "GasToWaterTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "GasToUdfTransFactor") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "WaterToOilTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "WaterToGasTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "WaterToWaterTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "WaterToUdfTransFactor") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "UdfToOilTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "UdfToGasTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "UdfToWaterTransFactor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "UdfToUdfTransFactor") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsPowerSupply") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "FuelGas_Per_kW") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "FuelOil_Per_kW") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "FuelGasRateConstant") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "FuelOilRateConstant") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "FlareFraction") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "FlareRateConstant") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsGhgSource") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "CalculateGhgFromComposition") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CO2_Per_Kscf") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CO2_Per_Stb") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ValueOfOilToStepParent") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ValueOfGasToStepParent") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ValueOfWaterToStepParent") : End With

        ' Graphics data: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PictureBoxTop") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PictureBoxLeft") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftInteger, "ConstructionOrder") : End With
        ' Parent container label:
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ParentContainer") : End With

        ' Prediction start cums: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CumOilAtPredictionStart") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CumGasAtPredictionStart") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CumWaterAtPredictionStart") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CumProdGasAtPredictionStart") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CumInjGasAtPredictionStart") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CumInjWaterAtPredictionStart") : End With
        ' Note: usually can calculate lift gas cumulative from well flow values, but having it here makes sense in case it was set during a previous run.
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CumLiftGasAtPredictionStart") : End With
        ' We are now tidying up the operating days, and try to align Oomdays with the facilities and other plots.
        ' Just recording Operating Days to make sure it is right!
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "CumOperatingDaysAtPredStart") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "ReadCumsAtPredStartFromHist") : End With

        ' Drawing link coordinates etc: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "XCoordinate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "YCoordinate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ShapeID") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "FillColor") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PictogramSize") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "RotationAngle") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "TextFontFamilyName") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "TextFontSizeInPoint") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "TextIsBold") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "TextIsItalic") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "TextColorName") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "TextPosition") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ParentLineColour") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftInteger, "ParentLineWidth") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "StepParentLineColour") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftInteger, "StepParentLineWidth") : End With

        ' Fixed wells use a linear regression equation: Bhp = A - B*Thp - C*flow for each of the fluids at the node:
        ' Bhp has no ':' in name because used as whole node id when APPLYING equation (while Node.ThpAxisLabel is used only in EDITING equation)
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "BhpConstant_Fixed") : End With ' A in above
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "dBhp_dThp_Fixed") : End With ' B
        ' ...while  flAxisLabels are "dBhp / d(Fluid)" in the regression equation editing. Change also implies change in table name
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "dBhp_dOil_Fixed") : End With ' C
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "dBhp_dGas_Fixed") : End With ' C
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "dBhp_dWater_Fixed") : End With ' C

        ' CompletedBy and ApprovedBy; corrected allocated from inlets to reporting structure (pipeline segment here) when approved. 
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "CompletedBy") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftDate, "CompletedDate") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ApprovedBy") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftDate, "ApprovedDate") : End With

        ' Now an additional level of endorsement: 
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "EndorsedBy") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftDate, "EndorsedDate") : End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftMemo, "Remarks") : End With

        ' Every column of this table is specified above this call. A new column belongs before
        ' it, in the same ColumnSpecification form.
        TableSpec.UpdateDatabase()

    End Sub

#End Region

#Region "Entity Category Membership for input entity categories"

    ''' <summary>
    ''' Builds WellsFlowingToNodeOrGroup, which links wells to nodes or groups within a run. It
    ''' has no id column. Run, NodeOrGroup and Well are all indexed, because rows are looked up
    ''' by any of them.
    ''' </summary>
    Private Sub UpdateWellsFlowingToNodeOrGroupTable()
        Dim TableSpec As New DatabaseTableSpecification(Me, "WellsFlowingToNodeOrGroup", True)
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "NodeOrGroup")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Well")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        End With

        ' Allow apportioning of well flow to nodes/groups for single node apportioning: 
        ' Note that for now this and WellsFlowingToGroup only relate to the Export case, but could be expanded to the Host case. 

        ' Note: this table should be interpreted as having "shares" if there are multiple listings for a given entity, even if the sam
        ' well is listed VS different nodes/groups:
        ' Note: need a reporting table before the constrained network can be used. This allows for summation 
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ShareOfProduction") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ShareOfOil") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ShareOfWater") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ShareOfGas") : End With

        ' Note the efficiency factors in the GasBalance. May be extended into the net gas balance?  Whether this has any roots in reality or not can be discussed :-) 
        ' and what is implied by this networking option.
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ShareOfTotalGas") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ShareOfLiftGas") : End With

        TableSpec.UpdateDatabase()
    End Sub

    ''' <summary>
    ''' Builds CategoryMembership, where one row puts one entity in one category for one run.
    ''' The table holds nothing else, so membership is only the presence of a row.
    ''' </summary>
    Private Sub UpdateCategoryMembershipTable()

        Dim TableSpec As New DatabaseTableSpecification(Me, "CategoryMembership", True)
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Category")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Entity")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        End With

        TableSpec.UpdateDatabase()

    End Sub

#End Region

#Region "Reporting groups"

    ''' <summary>
    ''' Builds ReportingGroup. It has an id column and indexes only Run, so rows of one group
    ''' are found by matching the unindexed GroupLabel within a run.
    ''' </summary>
    Private Sub UpdateReportingGroupTable()
        Dim TableSpec As New DatabaseTableSpecification(Me, "ReportingGroup", True)

        TableSpec.AddIdColumn()
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "GroupLabel") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Entity") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "EntityType") : End With
        ' ShareOfProduction here has the same name as the column in WellsFlowingToNodeOrGroup
        ' but belongs to a separate table. The two columns are independent.
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "ShareOfProduction") : End With
        ' The flags below are stored on every member row, not once per group, so rows with the
        ' same GroupLabel can carry different values.
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "AndOrOptionIsAnd") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsOnlyCurrentYearWells") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsPotentialRates") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "IsGroupOfNodes") : End With

        TableSpec.UpdateDatabase()

    End Sub

#End Region

#Region "Pipelines and other such objects"

    ''' <summary>
    ''' Adds the eight descriptive columns common to stored items (name, folder, source file
    ''' details, owner, load date, description). It is Shared because it touches only the
    ''' specification passed in. It adds columns only and does not call UpdateDatabase, so the
    ''' caller must still do so.
    ''' </summary>
    Private Shared Sub AddStandardDatabaseItemColumnsTo(TableSpec As DatabaseTableSpecification)
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Name") : End With
        ' FolderID is declared ftdouble, not ftInteger.
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "FolderID") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "LoadedFromAddress") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftInteger, "FileSize") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftDate, "FileLastModified") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Owner") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftDate, "DateLoaded") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Description") : End With

    End Sub

    ''' <summary>
    ''' Builds PipelineTables and keeps its specification in PipelinesMainTable. The third
    ''' constructor argument is False here, as for TempStringLists, and neither table has a Run
    ''' column.
    ''' </summary>
    Private Sub UpdatePipelineTables()

        ' Need a table to hold the pipelines tables.
        Dim TableSpec As New DatabaseTableSpecification(Me, "PipelineTables", False)
        ' PipelineID is the only indexed column and comes before the standard item columns.
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "PipelineID")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        End With

        AddStandardDatabaseItemColumnsTo(TableSpec:=TableSpec)

        ' These columns are deprecated but need to be here for now to avoid problems with databases with this table, until after a future database cleanup run.
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "FLO_defn") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "WFR_defn") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "GFR_defn") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ALQ_defn") : End With
        ' The loops below read only slots 1 to 6, which are filled here.
        Dim ColumnsInTheirTable(7) As String
        ColumnsInTheirTable(1) = "FLO"
        ColumnsInTheirTable(2) = "THP"
        ColumnsInTheirTable(3) = "WFR"
        ColumnsInTheirTable(4) = "GFR"
        ColumnsInTheirTable(5) = "ALQ"
        ColumnsInTheirTable(6) = "BHP"
        ' Creates FLO_Array, THP_Array, WFR_Array, GFR_Array, ALQ_Array and BHP_Array as
        ' binary large objects.
        For ColumnNumber As Integer = 1 To 6
            With New ColumnSpecification(TableSpec, FutureDataType.ftBinaryLargeObject, ColumnsInTheirTable(ColumnNumber) & "_Array") : End With
        Next
        ' Creates FLO_values to BHP_values as memo columns, giving twelve columns in all from
        ' the six names. Adding a name means filling a new slot and raising both loop bounds.
        For ColumnNumber As Integer = 1 To 6
            With New ColumnSpecification(TableSpec, FutureDataType.ftMemo, ColumnsInTheirTable(ColumnNumber) & "_values") : End With
        Next

        TableSpec.UpdateDatabase()

        ' The field is assigned only after UpdateDatabase returns. If that call throws,
        ' PipelinesMainTable keeps whatever value it had before.
        PipelinesMainTable = TableSpec

    End Sub

#End Region

#Region "Payments"

    ''' <summary>
    ''' Builds RecurrentPayments: one named payment per row within a run, with a per-day amount
    ''' between StartDate and EndDate. Run and PaymentName are indexed.
    ''' </summary>
    Private Sub UpdateRecurrentPaymentsTable()
        Dim TableSpec As New DatabaseTableSpecification(Me, "RecurrentPayments", True)
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "PaymentName")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        End With

        ' ParentNode is a plain string with no index, so nothing here ties it to a node row in
        ' GUIPlatforms.
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ParentNode") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "CurrencyUnit") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "CashFlowName") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftDate, "StartDate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftDate, "EndDate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PerDayTerm") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftMemo, "Remarks") : End With

        TableSpec.UpdateDatabase()

    End Sub

    ''' <summary>
    ''' Builds FlowRatePaymentTerms, the rate-banded terms that sit under a payment. Only Run is
    ''' indexed. ParentPayment and IndexNumber are ordinary columns.
    ''' </summary>
    Private Sub UpdateFlowRatePaymentTermsTable()
        Dim TableSpec As New DatabaseTableSpecification(Me, "FlowRatePaymentTerms", True)

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ParentPayment") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftInteger, "IndexNumber") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Name") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "PaymentPerUnit") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "RateType") : End With
        ' StartDate is declared ftdouble here, while RecurrentPayments and WorkSequences
        ' declare StartDate as ftDate. Code reading this column must use the numeric type.
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "StartDate") : End With
        ' AppliesFromRate and AppliesUpToRate bound the rate range for this term. Both are
        ' plain doubles with no constraint between them in the table definition.
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "AppliesFromRate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftdouble, "AppliesUpToRate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftMemo, "Remarks") : End With

        TableSpec.UpdateDatabase()

    End Sub

    ''' <summary>
    ''' Builds WorkSequences, holding per-run sequence settings keyed by Run and
    ''' WorkSequenceName. The list of works is held elsewhere, as the note below says.
    ''' </summary>
    Private Sub UpdateWorkSequencesTable()
        Dim TableSpec As New DatabaseTableSpecification(Me, "WorkSequences", True)
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "Run")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "WorkSequenceName")
            .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftDate, "StartDate") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "UseSimpleSequence") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftBoolean, "KeepScheduleDuringCalculation") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "CurrencyUnit") : End With
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "CashFlowName") : End With
        ' CostsPerDay is a string column, unlike the numeric PerDayTerm in RecurrentPayments.
        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "CostsPerDay") : End With
        'Note that the list of works is an additional table WorkSequenceDatesLists dealt with in UpdateWorkSequencesListTable

        TableSpec.UpdateDatabase()

    End Sub

#End Region

#Region "Temporary String Lists"

    ''' <summary>
    ''' Builds TempStringLists, where each row holds one entry. All entries of one list share
    ''' the indexed ListId, so reading a list means selecting on ListId.
    ''' </summary>
    Private Sub UpdateTempStringListsTable()
        Dim TableSpec As New DatabaseTableSpecification(Me, "TempStringLists", False)

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ListId")
            .IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        End With

        With New ColumnSpecification(TableSpec, FutureDataType.ftString, "ListEntry") : End With
        ' DateCreated is stored on every entry, so entries within one list can carry different
        ' creation dates.
        With New ColumnSpecification(TableSpec, FutureDataType.ftDate, "DateCreated") : End With

        TableSpec.UpdateDatabase()

    End Sub


#End Region

#End Region


End Class
