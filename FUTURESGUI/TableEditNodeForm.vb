' Shows every node of a model as one row of an editable grid, one row per node properties object,
' and copies the edited cells back to that object, its node and its top choke.
' CreateTableSpecificColumns declares the named columns in display groups, SetupTable fills the
' drop-down lists from the model, ReadRowDataFromEntity fills one row's cells, and
' WriteRowDataToEntity parses those cells back. The steps share only the column names, so each
' column needs the same literal or computed name in all four places, and the columns must exist
' before the other steps look them up. Numbers pass through GUI/field unit conversions, and each
' drop-down value is written as a display string that the write step maps back or parses.
Imports System.ComponentModel
Imports FUTURES.Core

''' <summary>
''' Each row's entity is a NodeProperties object, and its Node is reached through .Node. Node-level
''' settings such as parent, coordinates, categories and sales flags are read and written on .Node.
''' The remaining settings sit on the properties object or on its TopChoke, and the write step keeps
''' exactly the same split.
''' </summary>
Public Class TableEditNodeForm
    Inherits TableEditFormUnbound

    ''' <summary>
    ''' Creates a new instance for the specified model and type
    ''' </summary>
    ''' <param name="Parent_Model">Parent model data will be read from or appended to</param>
    Public Sub New(Parent_Model As Model)
        ' The base form gets the grid title and the Node type. The model passed here is later
        ' reached through ParentModel for categorisations, networks, UDF names and units.
        MyBase.New(Parent_Model, "Nodes Table", GetType(FUTURES.Core.Node))

    End Sub
    ''' <summary>
    ''' Fills the lists of the columns that need model data. The "Pipeline Name" column must be a
    ''' DataGridViewTextBoxBrowseColumn, or this cast throws InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SetupTable()
        ' Points the pipeline browse column at the model's database address and limits the browse
        ' to pipelines. The read shows the pipeline's long name in this cell, and the write hands
        ' that text to CreatePipelineFromLongName.
        CType(DGVEditTable.Columns("Pipeline Name"), DataGridViewTextBoxBrowseColumn).SetDatabaseAddressAndItemType(ParentModel.Database.Address, EvvezoBrowser.TypesToOpen.Pipelines)
        ' Runs after the browse column is set up. Every lookup in it casts a named column to a
        ' combo box column, so those columns must already have been added as combo boxes.
        SetupComboBoxes()
    End Sub
    ''' <summary>
    ''' Fills the item list of every combo box column. A combo cell whose value is missing from its
    ''' items cannot show that value, so the read step's strings must appear in these lists. Some
    ''' lists come from the model (categories, nodes), some from enum names, and some are fixed
    ''' display labels that the read and write steps translate with matching Select Case strings.
    ''' </summary>
    Private Sub SetupComboBoxes()
        ' Adds one column list per categorisation that applies to nodes, keyed by
        ' TextForTableEditColumn, the same key used when the columns are created and when rows are
        ' read and written. The leading blank item lets a node have no category, and the write
        ' step clears the category when the cell is blank.
        For Each Cat As Categorisation In ParentModel.CategorisationsApplyingToType(GetType(Node))
            Dim xColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns(Cat.TextForTableEditColumn), DataGridViewComboBoxColumn)
            xColumn.Items.Add("")
            For Each Item As Category In Cat.Categories
                xColumn.Items.Add(Item.Name)
            Next
        Next
        ' The parent list gets no blank entry, so a node that is not the head node must always
        ' name a parent. The head node's row gets its own extra item on its cell during the read.
        Dim ParentNodeColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns("Parent Node"), DataGridViewComboBoxColumn)
        ParentNodeColumn.Items.Clear()
        ' Collects node names across every network of the model, so a parent or step-parent can be
        ' any such node in any network. Nodes whose NodeTypeIsBase is true are left out. For
        ' example, with nodes A and B in one network and C in another, where B is a base node, the
        ' list is A, C.
        Dim PotentialNodes = New List(Of String)
        For Each xNetwork As Network In ParentModel.Networks
            For Each xNode As Node In xNetwork.Nodes
                If Not xNode.NodeTypeIsBase Then
                    PotentialNodes.Add(xNode.Name)
                End If
            Next xNode
        Next xNetwork
        ParentNodeColumn.Items.AddRange(PotentialNodes.ToArray)

        ' The step-parent list holds the same names as the parent list, with a blank first entry.
        ' On write, a blank step-parent becomes Nothing and any other name is looked up in the
        ' model.
        Dim xCol As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns("Step-Parent"), DataGridViewComboBoxColumn)
        xCol.Items.Add("")
        xCol.Items.AddRange(PotentialNodes.ToArray)
        ' These two strings must equal member names of Node.SalesAllocationMethods. The read
        ' writes the enum's ToString into the cell, and the write turns the text back with
        ' Enum.Parse, which throws on any other text.
        Dim ColumnSalesAllocationMethod As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns("Sales Allocation Method"), DataGridViewComboBoxColumn)
        ColumnSalesAllocationMethod.Items.Clear()
        ColumnSalesAllocationMethod.Items.AddRange(New String() {"WellHeadRates", "FlowFromWellToNode"})
        ' Gathers category names from every categorisation that does not apply to nodes. The
        ' SortedSet keeps them alphabetical and merges a name that occurs in several
        ' categorisations into one entry. For example, "East" in two categorisations is listed
        ' once, and the write resolves it by name through CategoryFoundFromName.
        Dim CategoryNames As New SortedSet(Of String)
        For Each xCategorisation As Categorisation In ParentModel.Categorisations
            ' Categorisations that apply to nodes are skipped because they already have their own
            ' columns above.
            If xCategorisation.AppliesToType Is GetType(Node) Then Continue For
            For Each Category As Category In xCategorisation.Categories
                CategoryNames.Add(Category.Name)
            Next
        Next
        ' Starts with a blank entry, which the read shows when no sales allocation category is set
        ' and the write turns back into Nothing.
        With CType(DGVEditTable.Columns("Sales Allocation Category"), DataGridViewComboBoxColumn).Items

            .Clear()
            .Add("")
            .AddRange(CategoryNames.ToArray)
        End With
        ' The items are the enum's own names, so the read's ToString always matches an item and
        ' the write's Enum.Parse accepts it. A member added to the enum appears here with no
        ' change to this code.
        With CType(DGVEditTable.Columns("Two-Parent Uptime Option"), DataGridViewComboBoxColumn)
            .Items.Clear()
            For Each Choice In [Enum].GetNames(GetType(NodeProperties.TwoParentUptimeOptions))
                .Items.Add(Choice)
            Next
        End With
        ' Same enum-name round trip as above, for the pressure calculation type.
        With CType(DGVEditTable.Columns("Pressure Calculation"), DataGridViewComboBoxColumn)
            .Items.Clear()
            For Each Choice In [Enum].GetNames(GetType(NodeProperties.PressureCalcTypes))
                .Items.Add(Choice)
            Next
        End With
        ' Maximum, Equals and Minimum map to LessThanOrEquals, Equality and MoreThanOrEquals in
        ' both the read and the write. The write throws for any other text, including a blank
        ' cell. The same three labels are used for the line-end and rate constraint types below.
        With CType(DGVEditTable.Columns("Manifold Pressure Constraint Type"), DataGridViewComboBoxColumn)
            .Items.Clear()
            .Items.AddRange(New String() {"Maximum", "Equals", "Minimum"})
        End With
        With CType(DGVEditTable.Columns("Line-end Pressure Constraint Type"), DataGridViewComboBoxColumn)
            .Items.Clear()
            .Items.AddRange(New String() {"Maximum", "Equals", "Minimum"})
        End With
        ' These three labels must match, character for character, the strings in the read's and
        ' the write's uptime Select Case. Text the write does not recognise leaves UptimeOption as
        ' it was.
        With CType(DGVEditTable.Columns("Uptime Option"), DataGridViewComboBoxColumn)
            .Items.Clear()
            .Items.AddRange(New String() {"Parent Uptime x Factor", "Uptime = Factor", "Max Child Uptime x Factor"})
        End With
        With CType(DGVEditTable.Columns("Type of Rate Constraint"), DataGridViewComboBoxColumn)
            .Items.Clear()
            .Items.AddRange(New String() {"Maximum", "Equals", "Minimum"})
        End With
        ' The write compares only against "Rate per Calendar Day". Any other text, blank included,
        ' makes the constraint per operating day.
        With CType(DGVEditTable.Columns("Applies to Operating or Calendar Day"), DataGridViewComboBoxColumn)
            .Items.Clear()
            .Items.AddRange(New String() {"Rate per Operating Day", "Rate per Calendar Day"})
        End With
        ' The write tests "Fixed Fractions" first, then "Variable Fractions". Any other text,
        ' blank included, selects the single variable fraction option.
        With CType(DGVEditTable.Columns("Step-Parent Calculation"), DataGridViewComboBoxColumn)
            .Items.Clear()
            .Items.AddRange(New String() {"Fixed Fractions", "Variable Fractions", "Single Variable Fraction"})
        End With
        ' The write tests only for "Lift-gas compressor". Any other value clears
        ' IsLiftGasCompressor.
        With CType(DGVEditTable.Columns("Lift-gas supply method"), DataGridViewComboBoxColumn)
            .Items.Clear()
            .Items.AddRange(New String() {"Lift-gas compressor", "High-pressure wells"})
        End With
    End Sub

    ''' <summary>
    ''' The column name is rebuilt from the model's UdfName on every call. For example, a UdfName of
    ''' "Sulphur" gives "Sulphur Constraint". Column creation, read and write all call this
    ''' property, so the names agree as long as UdfName does not change between those calls.
    ''' </summary>
    Private ReadOnly Property UdfRateConstraintColumnName As String
        Get
            Return $"{ParentModel.UdfName} Constraint"
        End Get
    End Property

    ''' <summary>
    ''' Names the objective value column for the UDF in the same way, for example "Sulphur value".
    ''' </summary>
    Private ReadOnly Property UdfObjectiveValueColumnName As String
        Get
            Return $"{ParentModel.UdfName} value"
        End Get
    End Property

    ''' <summary>
    ''' Names the UDF fraction-to-step-parent column in the same way, for example "Sulphur to
    ''' StepParent Fraction".
    ''' </summary>
    Private ReadOnly Property UdfFractionToStepParentColumnName As String
        Get
            Return $"{ParentModel.UdfName} to StepParent Fraction"
        End Get
    End Property

    ''' <summary>
    ''' Builds the name of a conversion-factor column as "From to To". A side written as "udf", in
    ''' any letter case, is replaced by the model's UdfName, and other names pass through as given.
    ''' For example, ("Gas", "Udf") with UdfName "Sulphur" gives "Gas to Sulphur", while ("Oil",
    ''' "Gas") gives "Oil to Gas", the same as the literal columns.
    ''' </summary>
    Private Function TransFactorColumnName(FromFluid As String, ToFluid As String) As String
        If FromFluid.ToLower = "udf" Then FromFluid = ParentModel.UdfName
        If ToFluid.ToLower = "udf" Then ToFluid = ParentModel.UdfName
        Return $"{FromFluid} to {ToFluid}"
    End Function

    ''' <summary>
    ''' Lets the base form fill its own cells first, then fills every column this form added from
    ''' one node properties object. The row must already have all the named columns; otherwise
    ''' xRow.Cells throws for the missing name.
    ''' </summary>
    Protected Overrides Sub ReadRowDataFromEntity(xRow As DataGridViewRow, xEntity As EntityInScenario)
        MyBase.ReadRowDataFromEntity(xRow, xEntity)
        ' The cast fails if the entity is not NodeProperties. The same object is reached as
        ' ThisNodeProps inside the nested With blocks, where the dot refers to something else.
        Dim ThisNodeProps As NodeProperties = CType(xEntity, NodeProperties)
        With ThisNodeProps
            xRow.Cells("Scenario").Value = .ParentScenario.ScenarioName
            xRow.Cells("Node Name").Value = .Node.Name
            xRow.Cells("Network").Value = .Node.ParentNetwork.Name
            ' When the node has no category in a categorisation, the loop moves on and the cell
            ' keeps its current value.
            For Each Cat As Categorisation In ParentModel.CategorisationsApplyingToType(GetType(Node))
                Dim CategoryFound = .Node.GetCategory(Cat)
                If CategoryFound Is Nothing Then Continue For
                xRow.Cells(Cat.TextForTableEditColumn).Value = CategoryFound.Name
            Next
            ' The head node has no parent. Its parent and step-parent cells are therefore locked
            ' here, and the write step skips the whole parent and step-parent block for it.
            If .Node.IsHeadNode Then
                'Modify combo box for parent node
                CType(xRow.Cells("Parent Node"), DataGridViewComboBoxCell).Items.Add("<HEAD NODE>")
                xRow.Cells("Parent Node").ReadOnly = True
                xRow.Cells("Reversible Step-Parent Flow").ReadOnly = True
                xRow.Cells("Step-Parent").ReadOnly = True
                xRow.Cells("Reversible Parent Flow").ReadOnly = True
                xRow.Cells("Step-Parent Calculation").ReadOnly = True
                xRow.Cells("Line to Step-Parent - Color").ReadOnly = True
                xRow.Cells("Line to Step-Parent - Width").ReadOnly = True
            End If
            ' Runs after the head-node item has been added above, so that the parent text set here
            ' can be among the cell's items.
            xRow.Cells("Parent Node").Value = .Node.ParentNodeAsString
            xRow.Cells("Reversible Parent Flow").Value = .ReversibleParentFlow
            xRow.Cells("Step-Parent").Value = .Node.StepParentNodeAsString
            xRow.Cells("Reversible Step-Parent Flow").Value = .ReversibleStepParentFlow


            'Activity
            xRow.Cells("Well-count").Value = .TotalWellCount
            ' The well count is shown as a plain number, while the maximum goes through the
            ' unit-conversion helper with ftOther. Well-count is never written back by
            ' WriteRowDataToEntity.
            xRow.Cells("Max. Active Well Count").Value = ConvertFromFieldToGuiUnitsString(.MaxWellCount, PhysicalQuantityList.ftOther)
            xRow.Cells("Uptime Factor").Value = .UptimeFactor
            ' Turns the uptime enum into the same display label used in the column list. Any other
            ' enum value throws, which stops the read of this row.
            Select Case .UptimeOption
                Case NodeProperties.UptimeOptions.ProductOfUptimeFactorAndParentalUptime
                    xRow.Cells("Uptime Option").Value = "Parent Uptime x Factor"
                Case NodeProperties.UptimeOptions.UptimeFactorOnly
                    xRow.Cells("Uptime Option").Value = "Uptime = Factor"
                Case NodeProperties.UptimeOptions.MaximumChildUptime
                    xRow.Cells("Uptime Option").Value = "Max Child Uptime x Factor"
                Case Else
                    Throw New NotImplementedException("Please contact Evvezo - tel +44 20 7946 0000 or email future@vendor.example. ")
            End Select
            ' ToString gives the enum member name, which is always among the items filled from
            ' Enum.GetNames.
            xRow.Cells("Two-Parent Uptime Option").Value = .TwoParentUptimeOption.ToString
            xRow.Cells("Pressure Calculation").Value = .PressureCalcType.ToString
            ' Pressures are converted from field units to the GUI unit system with ftPressure. The
            ' write converts back with the same quantity type.
            xRow.Cells("Maximum Pressure Convergence Error").Value = ConvertFromFieldToGuiUnitsString(.MaxPressureResidual, PhysicalQuantityList.ftPressure)
            ' With no top pipeline, the cell keeps its previous value instead of being cleared.
            If .TopPipeline IsNot Nothing Then
                xRow.Cells("Pipeline Name").Value = .TopPipeline.DatabaseLongName
            End If
            xRow.Cells("Extrapolate VFP Table").Value = .IsAllowedToExtrapolatePipelineTable
            xRow.Cells("Pressure Constraint at Manifold").Value = ConvertFromFieldToGuiUnitsString(.ManifoldPressureLimit, PhysicalQuantityList.ftPressure)
            ' Minimum, Equals and Maximum map to MoreThanOrEquals, Equality and LessThanOrEquals.
            ' Any other constraint type leaves the cell as it was.
            Select Case .ManifoldPressureConstraintType
                Case Constraint.ConstraintTypes.MoreThanOrEquals
                    xRow.Cells("Manifold Pressure Constraint Type").Value = "Minimum"
                Case Constraint.ConstraintTypes.Equality
                    xRow.Cells("Manifold Pressure Constraint Type").Value = "Equals"
                Case Constraint.ConstraintTypes.LessThanOrEquals
                    xRow.Cells("Manifold Pressure Constraint Type").Value = "Maximum"
            End Select
            xRow.Cells("Pressure Constraint at Line-end").Value = ConvertFromFieldToGuiUnitsString(.ThpLimit, PhysicalQuantityList.ftPressure)
            Select Case .ThpLimitType
                Case Constraint.ConstraintTypes.MoreThanOrEquals
                    xRow.Cells("Line-end Pressure Constraint Type").Value = "Minimum"
                Case Constraint.ConstraintTypes.Equality
                    xRow.Cells("Line-end Pressure Constraint Type").Value = "Equals"
                Case Constraint.ConstraintTypes.LessThanOrEquals
                    xRow.Cells("Line-end Pressure Constraint Type").Value = "Maximum"
            End Select
            ' These flags and pressure-scaling settings belong to the top choke, not to the node.
            xRow.Cells("Controllable Pressure Drop").Value = .TopChoke.ControllablePressureDrop
            xRow.Cells("Report Flow-Pressure Relation").Value = .Node.ReportFlowPressureRelationFlag
            ' The fixed BHP terms use the Dbl variant of the conversion, so these cells hold
            ' numbers rather than strings. The write reads them back through CStr, so both forms
            ' end up as text.
            xRow.Cells("Bhp Constant").Value = ConvertFromFieldToGuiUnitsDbl(.BhpConstant_Fixed, PhysicalQuantityList.ftPressure)
            xRow.Cells("dBhp/dThp").Value = ConvertFromFieldToGuiUnitsDbl(.dBhp_dThp_Fixed, PhysicalQuantityList.ftOther)
            xRow.Cells("dBhp/dOil").Value = ConvertFromFieldToGuiUnitsDbl(.dBhp_dOil_Fixed, PhysicalQuantityList.ftPressurePerLiquidRate)
            xRow.Cells("dBhp/dWater").Value = ConvertFromFieldToGuiUnitsDbl(.dBhp_dWater_Fixed, PhysicalQuantityList.ftPressurePerLiquidRate)
            xRow.Cells("dBhp/dGas").Value = ConvertFromFieldToGuiUnitsDbl(.dBhp_dGas_Fixed, PhysicalQuantityList.ftPressurePerGasRate)
            xRow.Cells("Scale rate constraints to pressure").Value = .TopChoke.IsProportionalToPressure
            xRow.Cells("Scaling Reference Pressure").Value = ConvertFromFieldToGuiUnitsDbl(.TopChoke.ReferencePressure, PhysicalQuantityList.ftPressure)
            xRow.Cells("Scaling Fraction at Zero Pressure").Value = ConvertFromFieldToGuiUnitsDbl(.TopChoke.FractionAtZeroPressure, PhysicalQuantityList.ftOther)


            ' Geographic coordinates go through the converter with ftOther. The write parses them
            ' with TextToNumericVar, not with the unit converter.
            xRow.Cells("X-coordinate").Value = ConvertFromFieldToGuiUnitsString(.Node.XCoordinate, PhysicalQuantityList.ftOther)
            xRow.Cells("Y-coordinate").Value = ConvertFromFieldToGuiUnitsString(.Node.YCoordinate, PhysicalQuantityList.ftOther)
            'Diagram coordinates
            xRow.Cells("Diagram Left").Value = .Node.PictogramProps.PictureBoxLeft
            xRow.Cells("Diagram Top").Value = .Node.PictogramProps.PictureBoxTop
            'Pictures
            With .Node.PictogramProps
                ' Each optional picture setting shows the colour's Name or the number when it has
                ' a value, and an empty string otherwise. On write, the same strings go through
                ' GetNullableColorFromString and GetNullableDoubleFromString.
                If .textColor.HasValue Then
                    xRow.Cells("Text Color").Value = .textColor.Value.Name
                Else
                    xRow.Cells("Text Color").Value = ""
                End If
                xRow.Cells("Shape").Value = .ShapeID
                If .FillColor IsNot Nothing Then
                    xRow.Cells("Fill Color").Value = .FillColor.Value.Name
                Else
                    xRow.Cells("Fill Color").Value = ""
                End If
                If .PictogramSize.HasValue Then
                    xRow.Cells("Size").Value = .PictogramSize.Value
                Else
                    xRow.Cells("Size").Value = ""
                End If
                If .ParentLineColour IsNot Nothing Then
                    xRow.Cells("Line to Parent - Color").Value = .ParentLineColour.Value.Name
                Else
                    xRow.Cells("Line to Parent - Color").Value = ""
                End If
                If .ParentLineWidth.HasValue Then
                    xRow.Cells("Line to Parent - Width").Value = .ParentLineWidth.Value
                Else
                    xRow.Cells("Line to Parent - Width").Value = ""
                End If
                If .StepParentLineColour IsNot Nothing Then
                    xRow.Cells("Line to Step-Parent - Color").Value = .StepParentLineColour.Value.Name
                Else
                    xRow.Cells("Line to Step-Parent - Color").Value = ""
                End If
                If .StepParentLineWidth.HasValue Then
                    xRow.Cells("Line to Step-Parent - Width").Value = .StepParentLineWidth.Value
                Else
                    xRow.Cells("Line to Step-Parent - Width").Value = ""
                End If
            End With
            ' The rate constraint type lives on the top choke and uses the same three labels as
            ' the pressure constraints.
            Select Case .TopChoke.ConstraintType
                Case Constraint.ConstraintTypes.MoreThanOrEquals
                    xRow.Cells("Type of Rate Constraint").Value = "Minimum"
                Case Constraint.ConstraintTypes.Equality
                    xRow.Cells("Type of Rate Constraint").Value = "Equals"
                Case Constraint.ConstraintTypes.LessThanOrEquals
                    xRow.Cells("Type of Rate Constraint").Value = "Maximum"
            End Select
            ' A calendar-day constraint shows "Rate per Calendar Day"; otherwise the cell shows
            ' the operating-day label.
            If ThisNodeProps.IsCalendarDayConstraint Then
                xRow.Cells("Applies to Operating or Calendar Day").Value = "Rate per Calendar Day"
            Else
                xRow.Cells("Applies to Operating or Calendar Day").Value = "Rate per Operating Day"
            End If
            ' Liquid rates convert with ftLiquidRate alone. The gas-rate cells below also pass an
            ' extra 0.001 factor on read, while the write passes 1000.0, so a value read and
            ' written back without edits keeps its stored size. These columns use the GasRate_k
            ' unit label.
            xRow.Cells("Oil Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.OilConstraint, PhysicalQuantityList.ftLiquidRate)
            xRow.Cells("Water Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.WaterConstraint, PhysicalQuantityList.ftLiquidRate)
            xRow.Cells("Liquid Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.LiquidConstraint, PhysicalQuantityList.ftLiquidRate)
            xRow.Cells("Total Gas Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.TotalGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            xRow.Cells("Lift Gas Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.LiftGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            xRow.Cells("Lift Gas Used Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.LiftGasUsedConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            xRow.Cells("Minimum TGLR").Value = ConvertFromFieldToGuiUnitsString(.TGLRConstraint, PhysicalQuantityList.ftGOR)
            xRow.Cells("Produced Gas Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.ProdGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            ' The UDF rate uses the model's own quantity type and multiplier. The write divides by
            ' that multiplier (it passes 1 / multiplier), which undoes this step on a round trip.
            xRow.Cells(UdfRateConstraintColumnName).Value = ConvertFromFieldToGuiUnitsString(.UdfConstraint, ParentModel.UdfRatePhysicalQuantity, ParentModel.UdfRateFieldToMetricConversionMultiplier)
            xRow.Cells("Water-cut Constraint").Value = ConvertFromFieldToGuiUnitsString(.WaterCutConstraint, PhysicalQuantityList.ftOther)
            xRow.Cells("TGOR Constraint").Value = ConvertFromFieldToGuiUnitsString(.TGORConstraint, PhysicalQuantityList.ftGOR)
            xRow.Cells("PGOR Constraint").Value = ConvertFromFieldToGuiUnitsString(.PGORConstraint, PhysicalQuantityList.ftGOR)
            xRow.Cells("Injection Water Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.InjectionWaterConstraint, PhysicalQuantityList.ftLiquidRate)
            xRow.Cells("Injection Gas Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.InjectionGasConstraint, PhysicalQuantityList.ftGasRate, 0.001)
            xRow.Cells("Power Supplied Constraint").Value = ConvertFromFieldToGuiUnitsString(.PowerSuppliedConstraint, PhysicalQuantityList.ftOther)
            xRow.Cells("Greenhouse Gases Rate Constraint").Value = ConvertFromFieldToGuiUnitsString(.GhgConstraint, PhysicalQuantityList.ftOther)
            xRow.Cells("CO2 Fraction Constraint").Value = ConvertFromFieldToGuiUnitsString(.CO2FractionConstraint, PhysicalQuantityList.ftOther)
            xRow.Cells("H2S Fraction Constraint").Value = ConvertFromFieldToGuiUnitsString(.H2SFractionConstraint, PhysicalQuantityList.ftOther)

            'Abandonment
            With .TopChoke
                xRow.Cells("Abandonment Oil Rate").Value = ConvertFromFieldToGuiUnitsString(.AbandonmentOilRate, PhysicalQuantityList.ftLiquidRate)
                xRow.Cells("Abandonment Gas Rate").Value = ConvertFromFieldToGuiUnitsString(.AbandonmentGasRate, PhysicalQuantityList.ftGasRate, 0.001)
                xRow.Cells("Abandonment Water-cut").Value = ConvertFromFieldToGuiUnitsString(.AbandonmentWaterCut, PhysicalQuantityList.ftOther)
                xRow.Cells("Abandonment PGOR").Value = ConvertFromFieldToGuiUnitsString(.AbandonmentPGOR, PhysicalQuantityList.ftGOR)

                'Split
                If .FractionToStepParent = Choke.FractionToStepParentOptions.Fixed Then
                    xRow.Cells("Step-Parent Calculation").Value = "Fixed Fractions"
                    xRow.Cells("OilToStepParent Fraction/Value").Value = ConvertFromFieldToGuiUnitsString(1.0# - .OilCarryThroughFactor, PhysicalQuantityList.ftOther)
                    xRow.Cells("WaterToStepParent Fraction/Value").Value = ConvertFromFieldToGuiUnitsString(1.0# - .WaterCarryThroughFactor, PhysicalQuantityList.ftOther)
                    xRow.Cells("GasToStepParent Fraction/Value").Value = ConvertFromFieldToGuiUnitsString(1.0# - .GasCarryThroughFactor, PhysicalQuantityList.ftOther)
                    xRow.Cells(UdfFractionToStepParentColumnName).Value = ConvertFromFieldToGuiUnitsString(1.0# - .UdfCarryThroughFactor, PhysicalQuantityList.ftOther)
                Else
                    ' Single-line If. Variable Fractions gets its own label, and any other
                    ' non-fixed option shows "Single Variable Fraction".
                    If .FractionToStepParent = Choke.FractionToStepParentOptions.VariableFractions Then xRow.Cells("Step-Parent Calculation").Value = "Variable Fractions" Else xRow.Cells("Step-Parent Calculation").Value = "Single Variable Fraction"
                    ' In variable modes the cells hold values per unit of fluid (inverse liquid or
                    ' gas units) rather than fractions. The UDF cell is cleared because this mode
                    ' has no UDF value to show.
                    xRow.Cells("OilToStepParent Fraction/Value").Value = ConvertFromFieldToGuiUnitsString(ThisNodeProps.ValueOfOilToStepParent, PhysicalQuantityList.ftInverseLiquid)
                    xRow.Cells("WaterToStepParent Fraction/Value").Value = ConvertFromFieldToGuiUnitsString(ThisNodeProps.ValueOfWaterToStepParent, PhysicalQuantityList.ftInverseLiquid)
                    xRow.Cells("GasToStepParent Fraction/Value").Value = ConvertFromFieldToGuiUnitsString(ThisNodeProps.ValueOfGasToStepParent, PhysicalQuantityList.ftInverseGas)
                    xRow.Cells(UdfFractionToStepParentColumnName).Value = ""
                End If
            End With
            'Power, Fuel, Flare
            xRow.Cells("Power used base load").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedConstant, PhysicalQuantityList.ftOther)
            xRow.Cells("Power used for Oil").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.Oil, PhysicalQuantityList.ftInverseLiquid)
            xRow.Cells("Power used for Water").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.Water, PhysicalQuantityList.ftInverseLiquid)
            xRow.Cells("Power used for Total Gas").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.TotalGas, PhysicalQuantityList.ftInverseGas)
            xRow.Cells("Power used for Lift Gas").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.LiftGas, PhysicalQuantityList.ftInverseGas)
            xRow.Cells("Power used for Injection Water").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.InjectionWater, PhysicalQuantityList.ftInverseLiquid)
            xRow.Cells("Power used for Injection Gas").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.InjectionGas, PhysicalQuantityList.ftInverseGas)
            ' The flare base rate is a gas rate, so it gets the same 0.001/1000 factor pair as the
            ' gas-rate constraints.
            xRow.Cells("Flare base rate").Value = ConvertFromFieldToGuiUnitsString(.FlareRateConstant, PhysicalQuantityList.ftGasRate, 0.001)
            xRow.Cells("Flare per unit total gas").Value = ConvertFromFieldToGuiUnitsString(.FlareFraction, PhysicalQuantityList.ftOther)

            xRow.Cells("KeyNode").Value = .Node.KeyNode
            xRow.Cells("Sales Point").Value = .Node.IsSalesPoint
            xRow.Cells("Sales Allocation Method").Value = .Node.SalesAllocationMethod.ToString
            ' A node with no sales allocation category shows a blank, matching the blank first
            ' item of the column's list.
            If .Node.CategoryForSalesAllocation IsNot Nothing Then xRow.Cells("Sales Allocation Category").Value = .Node.CategoryForSalesAllocation.Name Else xRow.Cells("Sales Allocation Category").Value = ""
            ' Values are shown only for sales points. For other nodes these cells keep whatever
            ' they held, and the write likewise skips them.
            If .Node.IsSalesPoint Then
                xRow.Cells("Oil Value").Value = ConvertFromFieldToGuiUnitsString(.OilValue, PhysicalQuantityList.ftInverseLiquid)
                xRow.Cells("Water Production Value").Value = ConvertFromFieldToGuiUnitsString(.WaterValue, PhysicalQuantityList.ftInverseLiquid)
                xRow.Cells("Gas Production Value").Value = ConvertFromFieldToGuiUnitsString(.GasValue, PhysicalQuantityList.ftInverseGas)
                xRow.Cells(UdfObjectiveValueColumnName).Value = ConvertFromFieldToGuiUnitsString(.UdfValue, .ParentModel.UdfInverseRatePhysicalQuantity)
                xRow.Cells("Power Cost").Value = ConvertFromFieldToGuiUnitsString(.PowerCost, PhysicalQuantityList.ftOther)
                xRow.Cells("Greenhose Gas Cost").Value = ConvertFromFieldToGuiUnitsString(.GhgCost, PhysicalQuantityList.ftOther)
            End If


            ' V/V factors are copied as plain numbers. Factors to or from gas use
            ' quantity-specific conversions. Gas to Oil and Gas to Water pass two extra 1000.0
            ' factors on read and two 0.001 factors on write.
            xRow.Cells("Apply Fluid Conversion").Value = .UseTransformationFactors
            xRow.Cells("Gas to Gas").Value = .GasToGasTransFactor
            xRow.Cells("Gas to Oil").Value = ConvertFromFieldToGuiUnitsString(.GasToOilTransFactor, PhysicalQuantityList.ftCGR, 1000.0#, 1000.0#)
            xRow.Cells("Gas to Water").Value = ConvertFromFieldToGuiUnitsString(.GasToWaterTransFactor, PhysicalQuantityList.ftCGR, 1000.0#, 1000.0#)
            ' Every UDF factor takes its quantity type, and where used its multiplier, from the
            ' model, because the UDF's units depend on the model. The write uses the same quantity
            ' types and the reciprocal multipliers.
            xRow.Cells(TransFactorColumnName("Gas", "Udf")).Value = ConvertFromFieldToGuiUnitsString(.GasToUdfTransFactor, ParentModel.UdfGasWeightPhysicalQuantity, ParentModel.UdfGasWeightFieldToMetricConversionMultiplier)
            xRow.Cells("Oil to Gas").Value = ConvertFromFieldToGuiUnitsString(.OilToGasTransFactor, PhysicalQuantityList.ftGOR)
            xRow.Cells("Oil to Oil").Value = .OilToOilTransFactor
            xRow.Cells("Oil to Water").Value = .OilToWaterTransFactor
            xRow.Cells(TransFactorColumnName("Oil", "Udf")).Value = ConvertFromFieldToGuiUnitsString(.OilToUdfTransFactor, ParentModel.UdfLiquidWeightPhysicalQuantity)
            xRow.Cells("Water to Gas").Value = ConvertFromFieldToGuiUnitsString(.WaterToGasTransFactor, PhysicalQuantityList.ftGOR)
            xRow.Cells("Water to Oil").Value = .WaterToOilTransFactor
            xRow.Cells("Water to Water").Value = .WaterToWaterTransFactor
            xRow.Cells(TransFactorColumnName("Water", "Udf")).Value = ConvertFromFieldToGuiUnitsString(.WaterToUdfTransFactor, ParentModel.UdfLiquidWeightPhysicalQuantity)
            xRow.Cells(TransFactorColumnName("Udf", "Gas")).Value = ConvertFromFieldToGuiUnitsString(.UdfToGasTransFactor, ParentModel.UdfTransformationToGasPhysicalQuantity)
            xRow.Cells(TransFactorColumnName("Udf", "Oil")).Value = ConvertFromFieldToGuiUnitsString(.UdfToOilTransFactor, ParentModel.UdfTransformationToLiquidPhysicalQuantity, ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
            xRow.Cells(TransFactorColumnName("Udf", "Water")).Value = ConvertFromFieldToGuiUnitsString(.UdfToWaterTransFactor, ParentModel.UdfTransformationToLiquidPhysicalQuantity, ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
            xRow.Cells(TransFactorColumnName("Udf", "Udf")).Value = .UdfToUdfTransFactor

            'Lift-gas
            xRow.Cells("Supplies lift-gas from production").Value = .IsLiftGasSupply
            ' A compressor shows "Lift-gas compressor"; any other case shows "High-pressure
            ' wells".
            If .IsLiftGasCompressor Then xRow.Cells("Lift-gas supply method").Value = "Lift-gas compressor" Else xRow.Cells("Lift-gas supply method").Value = "High-pressure wells"

            'Power
            xRow.Cells("Generates power").Value = .IsPowerGenerator
            ' Base fuel rates are always shown. The per-power fuel rates below are shown only for
            ' power generators and are blank otherwise.
            xRow.Cells("Fuel gas base rate").Value = ConvertFromFieldToGuiUnitsString(.FuelGasRateConstant, PhysicalQuantityList.ftGasRate, 0.001)
            xRow.Cells("Fuel oil base rate").Value = ConvertFromFieldToGuiUnitsString(.FuelOilRateConstant, PhysicalQuantityList.ftLiquidRate)
            If .IsPowerGenerator Then
                xRow.Cells("Fuel gas per unit power").Value = ConvertFromFieldToGuiUnitsString(.FuelGas_Per_kW, PhysicalQuantityList.ftGasRate, 0.001)
                xRow.Cells("Fuel oil per unit power").Value = ConvertFromFieldToGuiUnitsString(.FuelOil_Per_kW, PhysicalQuantityList.ftLiquidRate)
            Else
                xRow.Cells("Fuel gas per unit power").Value = ""
                xRow.Cells("Fuel oil per unit power").Value = ""
            End If


            'GHG
            xRow.Cells("Source of Greenhouse Gases (GHG)").Value = .IsGhgSource
            ' GHG per unit of gas and oil use the inverse gas and inverse liquid quantities,
            ' matching the write.
            xRow.Cells("Calculate from composition").Value = .CalculateGhgFromCompositionFlag
            xRow.Cells("GHG from Gas").Value = ConvertFromFieldToGuiUnitsString(.CO2_Per_Kscf, PhysicalQuantityList.ftInverseGas)
            xRow.Cells("GHG from Oil").Value = ConvertFromFieldToGuiUnitsString(.CO2_Per_Stb, PhysicalQuantityList.ftInverseLiquid)

            ' Only Disabled clears the tick. A node marked AncestorDisabled still shows as
            ' enabled, because this flag reflects the node's own setting.
            If .Status = NodeStates.Disabled Then
                xRow.Cells("Enabled").Value = False
            Else
                xRow.Cells("Enabled").Value = True
            End If
            ' Submitted, approved and endorsed nodes get their row disabled with a matching style.
            ' Nodes in the working state keep an editable row, and the Enabled handler restyles
            ' only those.
            Select Case .Node.ApprovalStatus
                Case EntityInModel.ApprovalStates.Submitted
                    DGVEditTable.DisableRow(xRow.Index, , DGVEditTable.SubmittedCellStyle)
                Case EntityInModel.ApprovalStates.Approved
                    DGVEditTable.DisableRow(xRow.Index, , DGVEditTable.ApprovedCellStyle)
                Case EntityInModel.ApprovalStates.Endorsed
                    DGVEditTable.DisableRow(xRow.Index, , DGVEditTable.EndorsedCellStyle)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Declares every column this form adds, in the order added, each under a group name. The combo
    ''' box, browse and UDF-named columns declared here are the ones that SetupTable, the read and
    ''' the write look up by the same names.
    ''' </summary>
    Protected Overrides Sub CreateTableSpecificColumns()
        ' The three identity columns come first in the Frozen group. The Well-count column below
        ' is the only other column that also passes "" and True.
        Dim ThisGroup As String = "Frozen"
        AddColumn("Scenario", ColumnTypes.Text, ThisGroup, "", True)
        AddColumn("Node Name", ColumnTypes.Text, ThisGroup, "", True)
        AddColumn("Network", ColumnTypes.Text, ThisGroup, "", True)

        ThisGroup = "Basic"
        AddColumn("Enabled", ColumnTypes.Check, ThisGroup)
        ' Adds one combo box column per categorisation that applies to nodes, using the same key
        ' as SetupComboBoxes, the read and the write.
        For Each Cat As Categorisation In ParentModel.CategorisationsApplyingToType(GetType(Node))
            AddColumn(Cat.TextForTableEditColumn, ColumnTypes.ComboBox, ThisGroup)
        Next
        AddColumn("Parent Node", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("Reversible Parent Flow", ColumnTypes.Check, ThisGroup)
        AddColumn("Step-Parent", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("Reversible Step-Parent Flow", ColumnTypes.Check, ThisGroup)
        AddColumn("Uptime Factor", ColumnTypes.Fraction, ThisGroup)
        AddColumn("Uptime Option", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("Two-Parent Uptime Option", ColumnTypes.ComboBox, ThisGroup)
        ' Well-count is filled by the read but never parsed by the write.
        AddColumn("Well-count", ColumnTypes.Number, ThisGroup, "", True)
        AddColumn("Max. Active Well Count", ColumnTypes.Number, ThisGroup)
        AddColumn("KeyNode", ColumnTypes.Check, ThisGroup)

        ' Unit labels come from m_UnitLabel, so each header shows the unit that the converters in
        ' the read and write produce for that quantity.
        ThisGroup = "Constraints"
        AddColumn("Type of Rate Constraint", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("Applies to Operating or Calendar Day", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("Oil Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.LiqRate)
        AddColumn("Water Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.LiqRate)
        AddColumn("Liquid Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.LiqRate)
        AddColumn("Total Gas Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasRate_k)
        AddColumn("Lift Gas Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasRate_k)
        AddColumn("Lift Gas Used Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasRate_k)
        AddColumn("Minimum TGLR", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasToLiqRatio)
        AddColumn("Produced Gas Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasRate_k)
        ' The UDF column's name and unit string both come from the model, so they follow the
        ' model's current UdfName.
        AddColumn(UdfRateConstraintColumnName, ColumnTypes.Number, ThisGroup, ParentModel.UdfRateUnitsString)
        AddColumn("Water-cut Constraint", ColumnTypes.Number, ThisGroup, "Fraction")
        AddColumn("TGOR Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasToLiqRatio)
        AddColumn("PGOR Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasToLiqRatio)
        AddColumn("Injection Water Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.LiqRate)
        AddColumn("Injection Gas Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasRate_k)
        AddColumn("Power Supplied Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.PowerRate)
        AddColumn("Greenhouse Gases Rate Constraint", ColumnTypes.Number, ThisGroup, m_UnitLabel.GhgRate)
        AddColumn("CO2 Fraction Constraint", ColumnTypes.Fraction, ThisGroup)
        AddColumn("H2S Fraction Constraint", ColumnTypes.Fraction, ThisGroup)

        ' Power, fuel and flare columns. The per-power fuel columns are filled and written only
        ' for power-generating nodes.
        ThisGroup = "Power, Fuel, Flare"
        AddColumn("Power used base load", ColumnTypes.Number, ThisGroup, m_UnitLabel.PowerRate)
        AddColumn("Power used for Oil", ColumnTypes.Number, ThisGroup, m_UnitLabel.PowerPerLiquidRate)
        AddColumn("Power used for Water", ColumnTypes.Number, ThisGroup, m_UnitLabel.PowerPerLiquidRate)
        AddColumn("Power used for Total Gas", ColumnTypes.Number, ThisGroup, m_UnitLabel.PowerPerGasRate)
        AddColumn("Power used for Lift Gas", ColumnTypes.Number, ThisGroup, m_UnitLabel.PowerPerGasRate)
        AddColumn("Power used for Injection Water", ColumnTypes.Number, ThisGroup, m_UnitLabel.PowerPerLiquidRate)
        AddColumn("Power used for Injection Gas", ColumnTypes.Number, ThisGroup, m_UnitLabel.PowerPerGasRate)
        AddColumn("Generates power", ColumnTypes.Check, ThisGroup)
        AddColumn("Fuel gas base rate", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasRate_k)
        AddColumn("Fuel gas per unit power", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasRatePerPower)
        AddColumn("Fuel oil base rate", ColumnTypes.Number, ThisGroup, m_UnitLabel.LiqRate)
        AddColumn("Fuel oil per unit power", ColumnTypes.Number, ThisGroup, m_UnitLabel.LiquidRatePerPower)
        AddColumn("Flare base rate", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasRate_k)
        AddColumn("Flare per unit total gas", ColumnTypes.Number, ThisGroup, "V/V")

        ' Each fraction/value column holds a fraction or a per-unit value, depending on the
        ' step-parent calculation chosen in the same row.
        ThisGroup = "Split"
        AddColumn("Step-Parent Calculation", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("OilToStepParent Fraction/Value", ColumnTypes.Number, ThisGroup)
        AddColumn("WaterToStepParent Fraction/Value", ColumnTypes.Number, ThisGroup)
        AddColumn("GasToStepParent Fraction/Value", ColumnTypes.Number, ThisGroup)
        AddColumn(UdfFractionToStepParentColumnName, ColumnTypes.Number, ThisGroup)

        ThisGroup = "Abandonment"
        AddColumn("Abandonment Oil Rate", ColumnTypes.Number, ThisGroup, m_UnitLabel.LiqRate)
        AddColumn("Abandonment Gas Rate", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasRate_k)
        AddColumn("Abandonment Water-cut", ColumnTypes.Fraction, ThisGroup)
        AddColumn("Abandonment PGOR", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasToLiqRatio)

        ThisGroup = "Pressures"
        AddColumn("Pressure Calculation", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("Maximum Pressure Convergence Error", ColumnTypes.Number, ThisGroup, m_UnitLabel.Pressure)
        AddColumn("Report Flow-Pressure Relation", ColumnTypes.Check, ThisGroup)
        ' Must be a browse column, because SetupTable casts it to DataGridViewTextBoxBrowseColumn.
        AddColumn("Pipeline Name", ColumnTypes.BrowseDB, ThisGroup)
        AddColumn("Extrapolate VFP Table", ColumnTypes.Check, ThisGroup)
        AddColumn("Manifold Pressure Constraint Type", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("Pressure Constraint at Manifold", ColumnTypes.Text, ThisGroup, m_UnitLabel.PressureAbs)
        ' Names are spelt as the read and write look them up: Mono's DataGridView matches column
        ' names with regard to letter case. The same holds for the "to" and "of" names below.
        AddColumn("Line-end Pressure Constraint Type", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("Pressure Constraint at Line-end", ColumnTypes.Text, ThisGroup, m_UnitLabel.PressureAbs)
        AddColumn("Controllable Pressure Drop", ColumnTypes.Check, ThisGroup)
        AddColumn("Bhp Constant", ColumnTypes.Number, ThisGroup, m_UnitLabel.PressureAbs)
        AddColumn("dBhp/dThp", ColumnTypes.Number, ThisGroup, m_UnitLabel.PressureToPressureRatio)
        AddColumn("dBhp/dOil", ColumnTypes.Number, ThisGroup, m_UnitLabel.PressurePerLiquidRate)
        AddColumn("dBhp/dWater", ColumnTypes.Number, ThisGroup, m_UnitLabel.PressurePerLiquidRate)
        AddColumn("dBhp/dGas", ColumnTypes.Number, ThisGroup, m_UnitLabel.PressurePerGasRate)
        AddColumn("Scale rate constraints to pressure", ColumnTypes.Check, ThisGroup)
        AddColumn("Scaling Reference Pressure", ColumnTypes.Number, ThisGroup, m_UnitLabel.PressureAbs)
        AddColumn("Scaling Fraction at Zero Pressure", ColumnTypes.Number, ThisGroup)

        ThisGroup = "Sales"
        AddColumn("Sales Point", ColumnTypes.Check, ThisGroup)
        AddColumn("Sales Allocation Method", ColumnTypes.ComboBox, ThisGroup)
        AddColumn("Sales Allocation Category", ColumnTypes.ComboBox, ThisGroup)

        ' Objective function values are read and written only for sales points.
        ThisGroup = "Objective Function"
        AddColumn("Oil Value", ColumnTypes.Number, ThisGroup, m_UnitLabel.perLiqVol)
        AddColumn("Water Production Value", ColumnTypes.Number, ThisGroup, m_UnitLabel.perLiqVol)
        AddColumn("Gas Production Value", ColumnTypes.Number, ThisGroup, m_UnitLabel.perGasVol)
        AddColumn(UdfObjectiveValueColumnName, ColumnTypes.Number, ThisGroup, ParentModel.UdfPerVolUnitsString)
        AddColumn("Power Cost", ColumnTypes.Number, ThisGroup, m_UnitLabel.perPowerProduced)
        AddColumn("Greenhose Gas Cost", ColumnTypes.Number, ThisGroup, m_UnitLabel.perGHG)

        ' ThisGroup is not reassigned after this point until "Diagram", so the lift-gas and GHG
        ' columns below are also placed in the Conversion group.
        ThisGroup = "Conversion"
        AddColumn("Apply Fluid Conversion", ColumnTypes.Check, ThisGroup)
        AddColumn("Gas to Gas", ColumnTypes.Number, ThisGroup, "V/V")
        AddColumn("Gas to Oil", ColumnTypes.Number, ThisGroup, m_UnitLabel.LiqToGasRatio)
        AddColumn("Gas to Water", ColumnTypes.Number, ThisGroup, m_UnitLabel.LiqToGasRatio)
        AddColumn(TransFactorColumnName("Gas", "Udf"), ColumnTypes.Number, ThisGroup, ParentModel.UdfGasWeightUnitsString)
        AddColumn("Oil to Gas", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasToLiqRatio)
        AddColumn("Oil to Oil", ColumnTypes.Number, ThisGroup, "V/V")
        AddColumn("Oil to Water", ColumnTypes.Number, ThisGroup, "V/V")
        AddColumn(TransFactorColumnName("Oil", "Udf"), ColumnTypes.Number, ThisGroup, ParentModel.UdfLiquidWeightUnitsString)
        AddColumn("Water to Gas", ColumnTypes.Number, ThisGroup, m_UnitLabel.GasToLiqRatio)
        AddColumn("Water to Oil", ColumnTypes.Number, ThisGroup, "V/V")
        AddColumn("Water to Water", ColumnTypes.Number, ThisGroup, "V/V")
        AddColumn(TransFactorColumnName("Water", "Udf"), ColumnTypes.Number, ThisGroup, ParentModel.UdfLiquidWeightUnitsString)
        AddColumn(TransFactorColumnName("Udf", "Gas"), ColumnTypes.Number, ThisGroup, ParentModel.UdfTransformationToGasUnitsString)
        AddColumn(TransFactorColumnName("Udf", "Oil"), ColumnTypes.Number, ThisGroup, ParentModel.UdfTransformationToLiquidUnitsString)
        AddColumn(TransFactorColumnName("Udf", "Water"), ColumnTypes.Number, ThisGroup, ParentModel.UdfTransformationToLiquidUnitsString)
        ' The UDF-to-UDF factor has no unit label; the read and write copy it as a plain number.
        AddColumn(TransFactorColumnName("Udf", "Udf"), ColumnTypes.Number, ThisGroup, "")

        AddColumn("Supplies lift-gas from production", ColumnTypes.Check, ThisGroup)
        AddColumn("Lift-gas supply method", ColumnTypes.ComboBox, ThisGroup)

        AddColumn("Source of Greenhouse Gases (GHG)", ColumnTypes.Check, ThisGroup)
        AddColumn("Calculate from composition", ColumnTypes.Check, ThisGroup)
        AddColumn("GHG from Gas", ColumnTypes.Number, ThisGroup, m_UnitLabel.GhgPerGasVol)
        AddColumn("GHG from Oil", ColumnTypes.Number, ThisGroup, m_UnitLabel.GhgPerLiquidVol)

        ' The diagram and colour columns feed the node's pictogram properties, where a blank cell
        ' means no value.
        ThisGroup = "Diagram"
        AddColumn("X-coordinate", ColumnTypes.Number, ThisGroup)
        AddColumn("Y-coordinate", ColumnTypes.Number, ThisGroup)
        AddColumn("Diagram Left", ColumnTypes.Number, ThisGroup)
        AddColumn("Diagram Top", ColumnTypes.Number, ThisGroup)
        AddColumn("Text Color", ColumnTypes.ColorList, ThisGroup)
        AddColumn("Shape", ColumnTypes.ShapeList, ThisGroup)
        AddColumn("Fill Color", ColumnTypes.ColorList, ThisGroup)
        AddColumn("Size", ColumnTypes.Number, ThisGroup)
        AddColumn("Line to Parent - Color", ColumnTypes.ColorList, ThisGroup)
        AddColumn("Line to Parent - Width", ColumnTypes.Number, ThisGroup)
        AddColumn("Line to Step-Parent - Color", ColumnTypes.ColorList, ThisGroup)
        AddColumn("Line to Step-Parent - Width", ColumnTypes.Number, ThisGroup)
        ' The base form's columns are added only after every column of this form.
        MyBase.CreateTableSpecificColumns()
    End Sub

    ''' <summary>
    ''' Lets the base form handle the change first. For the Enabled column it then restyles the row,
    ''' and any exception is reported through Utilities.ErrorsFromGUI instead of escaping the grid
    ''' event.
    ''' </summary>
    Protected Overrides Sub dgvEditTable_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        Try
            MyBase.dgvEditTable_CellValueChanged(sender, e)
            Select Case e.ColumnIndex
                ' Select Case compares against the Enabled column's current index, looked up each
                ' time, so a change to the column order does not break the match.
                Case DGVEditTable.Columns("Enabled").Index
                    Dim ThisNodeProps As NodeProperties = CType(DGVEditTable.Rows(e.RowIndex).Tag, NodeProperties)
                    ' Only nodes in the working state are restyled. Submitted, approved and
                    ' endorsed rows keep the disabled style applied during the read.
                    If CType(ThisNodeProps.Node, EntityInModel).ApprovalStatus = EntityInModel.ApprovalStates.Working Then
                        If CBool(DGVEditTable.Item(e.ColumnIndex, e.RowIndex).Value) Then
                            ' Setting the row style to Nothing restores the grid's default look;
                            ' an unticked cell gets the disabled-entity style instead.
                            DGVEditTable.Rows(e.RowIndex).DefaultCellStyle = Nothing
                        Else
                            DGVEditTable.Rows(e.RowIndex).DefaultCellStyle = DGVEditTable.DisabledEntityCellStyle
                        End If
                    End If
                Case DGVEditTable.Columns("Pipeline Name").Index
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies one row back into its node properties object after the base form has written its own
    ''' cells. Fields are written in sequence, so a throw from a parse or a bad constraint label
    ''' stops the write with the earlier fields already changed.
    ''' </summary>
    Protected Overrides Sub WriteRowDataToEntity(xRow As DataGridViewRow)
        MyBase.WriteRowDataToEntity(xRow)
        ' The row's Tag holds the same node properties object that the read filled the row from.
        Dim ThisProps As NodeProperties = CType(xRow.Tag, NodeProperties)
        With ThisProps

            Dim thisNode As Node
            ' A blank or unknown category name yields Nothing from CategoryFoundFromName, and the
            ' node's category in that categorisation is then cleared.
            For Each Cat As Categorisation In ParentModel.CategorisationsApplyingToType(GetType(Node))
                Dim CategoryFound As Category = Cat.CategoryFoundFromName(CStr(xRow.Cells(Cat.TextForTableEditColumn).Value))
                If CategoryFound IsNot Nothing Then
                    .Node.SetCategory(CategoryFound)
                Else
                    .Node.SetCategoryToNothing(Cat)
                End If
            Next
            ' Head nodes skip this block, matching the read-only cells the read set for them.
            If Not .Node.IsHeadNode Then
                ' The model is searched only when the chosen parent's name differs from the
                ' current parent's.
                If .Node.ParentNode.Name <> CStr(xRow.Cells("Parent Node").Value) Then
                    thisNode = ParentModel.NodeFoundFromName(CStr(xRow.Cells("Parent Node").Value), False, False)
                    ' If the name cannot be found, a message is shown and the method returns at
                    ' once. Categories are already stored at that point, but no later field of the
                    ' row is written.
                    If thisNode Is Nothing Then
                        EvvezoTaskDialog.EvvezoMsgBox("Error - parent node Not found", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                        Exit Sub
                    End If
                    .Node.ParentNode = thisNode
                End If
                .ReversibleParentFlow = CBool(xRow.Cells("Reversible Parent Flow").Value)
                Dim StepParentName As String = CStr(xRow.Cells("Step-Parent").Value)
                ' Single-line If. A blank step-parent removes the step-parent; any other name is
                ' looked up in the model.
                If StepParentName = "" Then .Node.StepParentNode = Nothing Else .Node.StepParentNode = ParentModel.NodeFoundFromName(StepParentName, False, True)
                .ReversibleStepParentFlow = CBool(xRow.Cells("Reversible Step-Parent Flow").Value)
            End If

            ' A ticked node becomes Enabled only when its parent's status ranks above
            ' AncestorDisabled in NodeStates. Otherwise it becomes AncestorDisabled. The head node
            ' has no parent to check and becomes Enabled whenever ticked.
            If CType(xRow.Cells("Enabled").Value, Boolean) Then
                If Not .Node.IsHeadNode Then
                    If .ParentNodeProperties.Status > NodeStates.AncestorDisabled Then
                        .Status = NodeStates.Enabled
                    Else
                        .Status = NodeStates.AncestorDisabled
                    End If
                Else
                    .Status = NodeStates.Enabled
                End If
            Else
                .Status = NodeStates.Disabled
            End If
            'Activity
            .MaxWellCount = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Max. Active Well Count").Value), PhysicalQuantityList.ftOther)
            .Node.KeyNode = CBool(xRow.Cells("KeyNode").Value)
            ' IsSalesPoint is set here, before the sales-value block further down tests it.
            ' Ticking Sales Point in this edit therefore also writes the sales values from the
            ' same row.
            .Node.IsSalesPoint = CBool(xRow.Cells("Sales Point").Value)
            ' Parses the enum name from the cell and casts it back through Integer. A blank or
            ' unknown name makes Enum.Parse throw.
            .Node.SalesAllocationMethod = CType(CInt([Enum].Parse(GetType(Node.SalesAllocationMethods), CStr(xRow.Cells("Sales Allocation Method").Value))), Node.SalesAllocationMethods)
            Dim xSalesAllocationCategory As String = CType(xRow.Cells("Sales Allocation Category").Value, String)
            ' A blank or whitespace cell clears the category. Otherwise the name is looked up
            ' across the model's categories.
            If Not String.IsNullOrWhiteSpace(xSalesAllocationCategory) Then .Node.CategoryForSalesAllocation = .Node.ParentModel.CategoryFoundFromName(xSalesAllocationCategory, False) Else .Node.CategoryForSalesAllocation = Nothing
            .UptimeFactor = FUTURES.Core.Utilities.TextToNumericVar(CStr(xRow.Cells("Uptime Factor").Value))
            ' An unrecognised label leaves the current uptime option in place.
            Select Case CStr(xRow.Cells("Uptime Option").Value)
                Case "Uptime = Factor" : .UptimeOption = NodeProperties.UptimeOptions.UptimeFactorOnly
                Case "Parent Uptime x Factor" : .UptimeOption = NodeProperties.UptimeOptions.ProductOfUptimeFactorAndParentalUptime
                Case "Max Child Uptime x Factor" : .UptimeOption = NodeProperties.UptimeOptions.MaximumChildUptime
            End Select
            ' These two enum cells are parsed by name, so they need one of the names filled in by
            ' SetupComboBoxes; a blank cell throws.
            .TwoParentUptimeOption = CType([Enum].Parse(GetType(NodeProperties.TwoParentUptimeOptions), CStr(xRow.Cells("Two-Parent Uptime Option").Value)), NodeProperties.TwoParentUptimeOptions)
            .PressureCalcType = CType([Enum].Parse(GetType(NodeProperties.PressureCalcTypes), CStr(xRow.Cells("Pressure Calculation").Value)), NodeProperties.PressureCalcTypes)
            .MaxPressureResidual = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Maximum Pressure Convergence Error").Value), PhysicalQuantityList.ftPressure)
            ' The pipeline is rebuilt from the long name typed or browsed into the cell.
            .CreatePipelineFromLongName(CStr(xRow.Cells("Pipeline Name").Value))
            .IsAllowedToExtrapolatePipelineTable = CBool(xRow.Cells("Extrapolate VFP Table").Value)
            .ManifoldPressureLimit = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Pressure Constraint at Manifold").Value), PhysicalQuantityList.ftPressure)
            ' Maps the label back to the constraint type, the reverse of the read. Text outside
            ' the three labels, blank included, throws an ApplicationException naming the text.
            Select Case CStr(xRow.Cells("Manifold Pressure Constraint Type").Value)
                Case "Minimum"
                    .ManifoldPressureConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                Case "Equals"
                    .ManifoldPressureConstraintType = Constraint.ConstraintTypes.Equality
                Case "Maximum"
                    .ManifoldPressureConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                Case Else
                    Throw New ApplicationException($"Unexpected pressure constraint type - '{CStr(xRow.Cells("Manifold Pressure Constraint Type").Value)}'")
            End Select

            ' Same rule for the line-end pressure, which is stored as ThpLimit and ThpLimitType.
            .ThpLimit = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Pressure Constraint at Line-end").Value), PhysicalQuantityList.ftPressure)
            Select Case CStr(xRow.Cells("Line-end Pressure Constraint Type").Value)
                Case "Minimum"
                    .ThpLimitType = Constraint.ConstraintTypes.MoreThanOrEquals
                Case "Equals"
                    .ThpLimitType = Constraint.ConstraintTypes.Equality
                Case "Maximum"
                    .ThpLimitType = Constraint.ConstraintTypes.LessThanOrEquals
                Case Else
                    Throw New ApplicationException($"Unexpected pressure constraint type - '{CStr(xRow.Cells("Line-end Pressure Constraint Type").Value)}'")
            End Select
            .Node.ReportFlowPressureRelationFlag = CBool(xRow.Cells("Report Flow-Pressure Relation").Value)
            .TopChoke.ControllablePressureDrop = CBool(xRow.Cells("Controllable Pressure Drop").Value)
            .BhpConstant_Fixed = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Bhp Constant").Value), PhysicalQuantityList.ftPressure)
            .dBhp_dThp_Fixed = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("dBhp/dThp").Value), PhysicalQuantityList.ftOther)
            .dBhp_dOil_Fixed = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("dBhp/dOil").Value), PhysicalQuantityList.ftPressurePerLiquidRate)
            .dBhp_dWater_Fixed = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("dBhp/dWater").Value), PhysicalQuantityList.ftPressurePerLiquidRate)
            .dBhp_dGas_Fixed = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("dBhp/dGas").Value), PhysicalQuantityList.ftPressurePerGasRate)
            .TopChoke.IsProportionalToPressure = CBool(xRow.Cells("Scale rate constraints to pressure").Value)
            .TopChoke.ReferencePressure = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Scaling Reference Pressure").Value), PhysicalQuantityList.ftPressure)
            .TopChoke.FractionAtZeroPressure = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Scaling Fraction at Zero Pressure").Value), PhysicalQuantityList.ftOther)

            ' TextToNumericVar parses the coordinate text; no unit conversion is applied, unlike
            ' the read, which used ftOther.
            .Node.XCoordinate = FUTURES.Core.Utilities.TextToNumericVar(CStr(xRow.Cells("X-coordinate").Value))
            .Node.YCoordinate = FUTURES.Core.Utilities.TextToNumericVar(CStr(xRow.Cells("Y-coordinate").Value))
            'Write coordinates to picture
            With .Node.PictogramProps
                ' CSng needs numeric cell values for the diagram position, which is written
                ' through UpdateCoordinates instead of direct assignment.
                .UpdateCoordinates(CSng(xRow.Cells("Diagram Left").Value), CSng(xRow.Cells("Diagram Top").Value), True)
                ' Each optional setting goes back through a helper that parses its string form.
                ' These are the same strings the read put in the cells.
                .textColor = FUTURES.Core.Utilities.GetNullableColorFromString(CStr(xRow.Cells("Text Color").Value))
                .ShapeID = CStr(xRow.Cells("Shape").Value)
                .FillColor = FUTURES.Core.Utilities.GetNullableColorFromString(CStr(xRow.Cells("Fill Color").Value))
                .PictogramSize = FUTURES.Core.Utilities.GetNullableDoubleFromString(CStr(xRow.Cells("Size").Value))
                .ParentLineColour = FUTURES.Core.Utilities.GetNullableColorFromString(CStr(xRow.Cells("Line to Parent - Color").Value))
                .ParentLineWidth = FUTURES.Core.Utilities.GetNullableDoubleFromString(CStr(xRow.Cells("Line to Parent - Width").Value))
                .StepParentLineColour = FUTURES.Core.Utilities.GetNullableColorFromString(CStr(xRow.Cells("Line to Step-Parent - Color").Value))
                .StepParentLineWidth = FUTURES.Core.Utilities.GetNullableDoubleFromString(CStr(xRow.Cells("Line to Step-Parent - Width").Value))
            End With

            ' The rate constraint type goes to the top choke. Any label other than the three
            ' throws.
            Select Case CStr(xRow.Cells("Type of Rate Constraint").Value)
                Case "Minimum"
                    .TopChoke.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                Case "Equals"
                    .TopChoke.ConstraintType = Constraint.ConstraintTypes.Equality
                Case "Maximum"
                    .TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                Case Else
                    Throw New ApplicationException($"Unexpected rate constraint type - '{CStr(xRow.Cells("Type of Rate Constraint").Value)}'")
            End Select
            If CStr(xRow.Cells("Applies to Operating or Calendar Day").Value) = "Rate per Calendar Day" Then
                .IsCalendarDayConstraint = True
            Else
                .IsCalendarDayConstraint = False
            End If
            .OilConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Oil Rate Constraint").Value), PhysicalQuantityList.ftLiquidRate)
            .WaterConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Water Rate Constraint").Value), PhysicalQuantityList.ftLiquidRate)
            .LiquidConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Liquid Rate Constraint").Value), PhysicalQuantityList.ftLiquidRate)
            ' Gas rates pass 1000.0, the reciprocal of the read's 0.001. For the UDF rate below,
            ' the write divides by the model's multiplier (it passes 1 / multiplier).
            .TotalGasConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Total Gas Rate Constraint").Value), PhysicalQuantityList.ftGasRate, 1000.0#)
            .LiftGasConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Lift Gas Rate Constraint").Value), PhysicalQuantityList.ftGasRate, 1000.0#)
            .LiftGasUsedConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Lift Gas Used Rate Constraint").Value), PhysicalQuantityList.ftGasRate, 1000.0#)
            .TGLRConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Minimum TGLR").Value), PhysicalQuantityList.ftGOR)
            .ProdGasConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Produced Gas Rate Constraint").Value), PhysicalQuantityList.ftGasRate, 1000.0#)
            .UdfConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(UdfRateConstraintColumnName).Value), ParentModel.UdfRatePhysicalQuantity, 1.0# / ParentModel.UdfRateFieldToMetricConversionMultiplier)
            .WaterCutConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Water-cut Constraint").Value), PhysicalQuantityList.ftOther)
            .TGORConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("TGOR Constraint").Value), PhysicalQuantityList.ftGOR)
            .PGORConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("PGOR Constraint").Value), PhysicalQuantityList.ftGOR)
            .InjectionWaterConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Injection Water Rate Constraint").Value), PhysicalQuantityList.ftLiquidRate)
            .InjectionGasConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Injection Gas Rate Constraint").Value), PhysicalQuantityList.ftGasRate, 1000.0#)
            .PowerSuppliedConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power Supplied Constraint").Value), PhysicalQuantityList.ftOther)
            .GhgConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Greenhouse Gases Rate Constraint").Value), PhysicalQuantityList.ftOther)
            .CO2FractionConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("CO2 Fraction Constraint").Value), PhysicalQuantityList.ftOther)
            .H2SFractionConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("H2S Fraction Constraint").Value), PhysicalQuantityList.ftOther)

            ' Power used per unit of each fluid is converted back with the same inverse units the
            ' read used.
            .PowerUsedConstant = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used base load").Value), PhysicalQuantityList.ftOther)
            .PowerUsedPerFluid.Oil = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Oil").Value), PhysicalQuantityList.ftInverseLiquid)
            .PowerUsedPerFluid.Water = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Water").Value), PhysicalQuantityList.ftInverseLiquid)
            .PowerUsedPerFluid.TotalGas = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Total Gas").Value), PhysicalQuantityList.ftInverseGas)
            .PowerUsedPerFluid.LiftGas = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Lift Gas").Value), PhysicalQuantityList.ftInverseGas)
            .PowerUsedPerFluid.InjectionWater = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Injection Water").Value), PhysicalQuantityList.ftInverseLiquid)
            .PowerUsedPerFluid.InjectionGas = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Injection Gas").Value), PhysicalQuantityList.ftInverseGas)
            .FlareRateConstant = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Flare base rate").Value), PhysicalQuantityList.ftGasRate, 1000.0#)
            .FlareFraction = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Flare per unit total gas").Value), PhysicalQuantityList.ftOther)

            ' Within this With block the dot refers to TopChoke, so the step-parent values of the
            ' properties object are assigned through ThisProps.
            With .TopChoke
                .AbandonmentOilRate = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Abandonment Oil Rate").Value), PhysicalQuantityList.ftLiquidRate)
                .AbandonmentGasRate = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Abandonment Gas Rate").Value), PhysicalQuantityList.ftGasRate, 1000.0#)
                .AbandonmentWaterCut = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Abandonment Water-cut").Value), PhysicalQuantityList.ftOther)
                .AbandonmentPGOR = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Abandonment PGOR").Value), PhysicalQuantityList.ftGOR)

                ' Fixed mode stores the carry-through as 1 minus the cell, parsed by ftCDbl
                ' without any unit conversion. For example, a cell of 0.3 stores 0.7. The UDF
                ' fraction is written only in this branch.
                If CStr(xRow.Cells("Step-Parent Calculation").Value) = "Fixed Fractions" Then
                    .FractionToStepParent = Choke.FractionToStepParentOptions.Fixed
                    .OilCarryThroughFactor = 1.0# - FUTURES.Core.Utilities.ftCDbl(xRow.Cells("OilToStepParent Fraction/Value").Value)
                    .WaterCarryThroughFactor = 1.0# - FUTURES.Core.Utilities.ftCDbl(xRow.Cells("WaterToStepParent Fraction/Value").Value)
                    .GasCarryThroughFactor = 1.0# - FUTURES.Core.Utilities.ftCDbl(xRow.Cells("GasToStepParent Fraction/Value").Value)
                    .UdfCarryThroughFactor = 1.0# - FUTURES.Core.Utilities.ftCDbl(xRow.Cells(UdfFractionToStepParentColumnName).Value)
                Else
                    ' Single-line If. Any label other than "Variable Fractions" selects the single
                    ' variable fraction option.
                    If CStr(xRow.Cells("Step-Parent Calculation").Value) = "Variable Fractions" Then .FractionToStepParent = Choke.FractionToStepParentOptions.VariableFractions Else .FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction
                    ThisProps.ValueOfOilToStepParent = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("OilToStepParent Fraction/Value").Value), PhysicalQuantityList.ftInverseLiquid)
                    ThisProps.ValueOfWaterToStepParent = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("WaterToStepParent Fraction/Value").Value), PhysicalQuantityList.ftInverseLiquid)
                    ThisProps.ValueOfGasToStepParent = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("GasToStepParent Fraction/Value").Value), PhysicalQuantityList.ftInverseGas)
                End If
            End With
            ' Uses the IsSalesPoint value written earlier in this method, so the row's current
            ' tick decides whether the sales values are stored.
            If .Node.IsSalesPoint Then
                .OilValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Oil Value").Value), PhysicalQuantityList.ftInverseLiquid)
                .GasValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Gas Production Value").Value), PhysicalQuantityList.ftInverseGas)
                .WaterValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Water Production Value").Value), PhysicalQuantityList.ftInverseLiquid)
                .UdfValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(UdfObjectiveValueColumnName).Value), ParentModel.UdfInverseRatePhysicalQuantity)
                .PowerCost = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power Cost").Value), PhysicalQuantityList.ftOther)
                .GhgCost = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Greenhose Gas Cost").Value), PhysicalQuantityList.ftOther)
            End If

            ' The lift-gas flag and supply method are written regardless of each other.
            .IsLiftGasSupply = CBool(xRow.Cells("Supplies lift-gas from production").Value)
            If CStr(xRow.Cells("Lift-gas supply method").Value) = "Lift-gas compressor" Then .IsLiftGasCompressor = True Else .IsLiftGasCompressor = False

            .FuelGasRateConstant = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Fuel gas base rate").Value), PhysicalQuantityList.ftGasRate, 1000.0#)
            .FuelOilRateConstant = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Fuel oil base rate").Value), PhysicalQuantityList.ftLiquidRate)
            ' IsPowerGenerator is set before it is tested below. For a node that does not generate
            ' power, the stored per-power fuel rates are left as they were.
            .IsPowerGenerator = CBool(xRow.Cells("Generates power").Value)
            If .IsPowerGenerator Then
                .FuelGas_Per_kW = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Fuel gas per unit power").Value), PhysicalQuantityList.ftGasRate, 1000.0#)
                .FuelOil_Per_kW = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Fuel oil per unit power").Value), PhysicalQuantityList.ftLiquidRate)
            End If

            ' GHG per unit of oil and gas use the inverse liquid and inverse gas quantities, as in
            ' the read.
            .IsGhgSource = CBool(xRow.Cells("Source of Greenhouse Gases (GHG)").Value)
            .CalculateGhgFromCompositionFlag = CBool(xRow.Cells("Calculate from composition").Value)
            .CO2_Per_Stb = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("GHG from Oil").Value), PhysicalQuantityList.ftInverseLiquid)
            .CO2_Per_Kscf = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("GHG from Gas").Value), PhysicalQuantityList.ftInverseGas)

            ' V/V factors are converted with CDbl, so these cells must hold numbers; a blank cell
            ' throws.
            .UseTransformationFactors = CBool(xRow.Cells("Apply Fluid Conversion").Value)
            .GasToGasTransFactor = CDbl(xRow.Cells("Gas to Gas").Value)
            ' Gas to Oil and Gas to Water pass two 0.001 factors, the reciprocals of the two
            ' 1000.0 factors the read used.
            .GasToOilTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Gas to Oil").Value), PhysicalQuantityList.ftCGR, 0.001, 0.001)
            .GasToWaterTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Gas to Water").Value), PhysicalQuantityList.ftCGR, 0.001, 0.001)
            ' The UDF factors use the same model quantity types as the read, and where a
            ' multiplier is involved the write divides by it (it passes 1 / multiplier).
            .GasToUdfTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(TransFactorColumnName("Gas", "Udf")).Value), ParentModel.UdfGasWeightPhysicalQuantity, 1.0# / ParentModel.UdfGasWeightFieldToMetricConversionMultiplier)
            .OilToGasTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Oil to Gas").Value), PhysicalQuantityList.ftGOR)
            .OilToOilTransFactor = CDbl(xRow.Cells("Oil to Oil").Value)
            .OilToWaterTransFactor = CDbl(xRow.Cells("Oil to Water").Value)
            .OilToUdfTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(TransFactorColumnName("Oil", "Udf")).Value), ParentModel.UdfLiquidWeightPhysicalQuantity)
            .WaterToGasTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Water to Gas").Value), PhysicalQuantityList.ftGOR)
            .WaterToOilTransFactor = CDbl(xRow.Cells("Water to Oil").Value)
            .WaterToWaterTransFactor = CDbl(xRow.Cells("Water to Water").Value)
            .WaterToUdfTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(TransFactorColumnName("Water", "Udf")).Value), ParentModel.UdfLiquidWeightPhysicalQuantity)
            .UdfToGasTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(TransFactorColumnName("Udf", "Gas")).Value), ParentModel.UdfTransformationToGasPhysicalQuantity)
            .UdfToOilTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(TransFactorColumnName("Udf", "Oil")).Value), ParentModel.UdfTransformationToLiquidPhysicalQuantity, 1.0# / ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
            .UdfToWaterTransFactor = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(TransFactorColumnName("Udf", "Water")).Value), ParentModel.UdfTransformationToLiquidPhysicalQuantity, 1.0# / ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
            ' The UDF-to-UDF factor is copied back as a plain number, like the other V/V factors.
            .UdfToUdfTransFactor = CDbl(xRow.Cells(TransFactorColumnName("Udf", "Udf")).Value)

        End With
    End Sub
End Class
