''' <summary>
''' Imports table rows as entities of a type chosen by name, creating missing entities and setting
''' their properties through the type's presentation model. ProcessData resolves the type, validates
''' indexes, scenario settings and mapped properties, then builds the column-to-property mapping in
''' priority order. Entities created during the run are recorded in one grouped undo edit, which is
''' submitted if it holds edits and deleted otherwise, including when a row names a bad scenario.
''' Each row's name column selects the entity, and each mapped column value is written to it, once
''' per target scenario when it has scenario properties.
''' </summary>
Public Class AutoImportEntitiesInModel
    Inherits AutoImportItem
    Private Property m_selectedEntityType As Type = Nothing
    Public Property SelectedEntityTypeName As String
    ''' <summary>
    ''' Must point to a column of the source table; the default -1 makes validation fail.
    ''' </summary>
    Public Property EntityNameZeroIndex As Integer = -1
    ''' <summary>
    ''' Index of the column containing scenario names, only relevent for when scenario option is Apply To Scenario in Data
    ''' </summary>
    ''' <returns></returns>
    Public Property ScenarioNameZeroIndex As Integer = -1
    'list is the same length as the table to import. Contains the name of the property to be updated. The order may be used to determine update priority
    Public Property MappedPropertyNames As New List(Of String)

    ''' <summary>
    ''' Pairs of column index and property name, set at the start of ProcessData and read by
    ''' UpdateEntity for every row. The sequence is deferred, so the filter and sort run again on
    ''' each enumeration, over MappedPropertyNames as it then stands.
    ''' </summary>
    Private Property sortedZeroIndexedEntityPropertyEnumerableKVP As IEnumerable(Of KeyValuePair(Of Integer, String))
    ''' <summary>
    ''' Numbers each mapped name by its column, drops ignored columns, and orders the rest by their
    ''' place in the type's priority list. Names not in the list sort last with Integer.MaxValue
    ''' and, since OrderBy is stable, keep column order among themselves. Example for a Node with
    ''' mapped names Name, &lt;Ignore&gt;, Enabled, ActivityGroupName: the pairs (0,Name),
    ''' (2,Enabled), (3,ActivityGroupName) come out as (3,ActivityGroupName), (2,Enabled), (0,Name).
    ''' The lookup is case-sensitive, so a name in other case goes to the end.
    ''' </summary>
    Private Shared Function GetSortedEntityPropertiesDictionary(entityType As Type, ListToSort As List(Of String)) As IEnumerable(Of KeyValuePair(Of Integer, String))
        Dim priorityList = GetPriorityListOfEntityProperties(entityType)

        Dim filteredList = ListToSort.Select(Function(val, idx) New KeyValuePair(Of Integer, String)(idx, val)) _
            .Where(Function(kvp) Not String.Equals(kvp.Value, "<Ignore>", StringComparison.OrdinalIgnoreCase))

        ' Types without a priority list keep column order.
        If priorityList IsNot Nothing Then
            Return filteredList.OrderBy(Function(kvp) If(priorityList.IndexOf(kvp.Value) >= 0, priorityList.IndexOf(kvp.Value), Integer.MaxValue))
        Else
            Return filteredList
        End If

    End Function
    ''' <summary>
    ''' Gives the order in which property values are set for Node and Well entities. NameOf yields
    ''' just the property name, so these compare directly with MappedPropertyNames entries. Any
    ''' other type gets Nothing.
    ''' </summary>
    Private Shared Function GetPriorityListOfEntityProperties(entityType As Type) As List(Of String)
        Dim priorityList As List(Of String) = Nothing
        Select Case entityType
            Case GetType(Node)
                Dim pm = New NodePresentationModel
                priorityList = New List(Of String) From {
                    NameOf(pm.ActivityGroupName),
                    NameOf(pm.Enabled),
                    NameOf(pm.IsCalendarDayConstraint),
                    NameOf(pm.IsPowerGenerator),
                    NameOf(pm.FractionToStepParentOption),
                    NameOf(pm.IsCalculatingPressures),
                    NameOf(pm.PressureCalcType),
                    NameOf(pm.IsConstraintScaledToPressure),
                    NameOf(pm.IsSalesPoint),
                    NameOf(pm.IsSalesAllocationByWellHeadRates),
                    NameOf(pm.IsLiftGasSupply),
                    NameOf(pm.UseTransformationFactor),
                    NameOf(pm.IsGHGSource),
                    NameOf(pm.IsGHGCalculatedFromComposition),
                    NameOf(pm.IsGHGSource)}
            Case GetType(Well)
                Dim pm = New WellPresentationModel
                priorityList = New List(Of String) From {
                     NameOf(pm.ActivityGroupName),
                     NameOf(pm.Enabled),
                     NameOf(pm.IsCalendarDayConstraint),
                     NameOf(pm.ReadCumsFromHistorical),
                     NameOf(pm.ProfileType),
                     NameOf(pm.IncrementRecipient),
                     NameOf(pm.IsConstraintScaledToPressure),
                     NameOf(pm.DeclineFitManualOrAutoOption),
                     NameOf(pm.PrimaryControlIsRates),
                     NameOf(pm.ProductionModelType),
                     NameOf(pm.TableNumberOfAdjustablePoints),
                     NameOf(pm.TableModelIsAdjustable),
                     NameOf(pm.TableRunName),
                     NameOf(pm.TableEntityName),
                     NameOf(pm.TableJoinOption),
                     NameOf(pm.TableJoinSpectreCumulative),
                     NameOf(pm.TableJoinHistoricalCumulative),
                     NameOf(pm.UserInputsDeclineRateNotUR),
                     NameOf(pm.OilWaterGasDecline_GasOption),
                     NameOf(pm.GasDecline_CurveType),
                     NameOf(pm.GasDecline_a),
                     NameOf(pm.GasDecline_b),
                     NameOf(pm.GasDecline_GasRateUR),
                     NameOf(pm.GasDecline_CumGasAtPlateauStart),
                     NameOf(pm.GasDecline_CumGasAtPlateauEnd),
                     NameOf(pm.GasDecline_InitialGasRateDataSource),
                     NameOf(pm.GasDecline_InitialGasRate),
                     NameOf(pm.GasDecline_RateDecline),
                     NameOf(pm.GasDecline_TerminalCGR),
                     NameOf(pm.GasDecline_TerminalWGR),
                     NameOf(pm.GasDecline_CGRIsChangingInPlateau),
                     NameOf(pm.GasDecline_CGRWGRDataSource),
                     NameOf(pm.GasDecline_InitialCGR),
                     NameOf(pm.GasDecline_InitialWGR),
                    NameOf(pm.OilWaterGasDecline_FGLRTrend_InitialFGLR),
                    NameOf(pm.OilWaterGasDecline_FGLRTrend_EquilibriumFGLR),
                    NameOf(pm.OilWaterGasDecline_FGLRTrend_GasBreakthrough),
                    NameOf(pm.OilWaterDeclineLiquidRateModel_CalculationType),
                         NameOf(pm.OilWaterDeclineRateModel_CurveType),
                         NameOf(pm.OilWaterDeclineRateModel_a),
                         NameOf(pm.OilWaterDeclineRateModel_b),
                         NameOf(pm.OilWaterDeclineRateModel_TechnicalUR),
                         NameOf(pm.OilWaterDeclineRateModel_CumOilAtDeclineStart),
                         NameOf(pm.OilWaterDeclineRateModel_CumOilAtPlateauEnd),
                         NameOf(pm.OilWaterDeclineRateModel_DataSource),
                         NameOf(pm.OilWaterDeclineRateModel_RateDecline),
                         NameOf(pm.OilWaterDeclineCutModel_CurveType),
                         NameOf(pm.OilWaterDeclineCutModel_a),
                         NameOf(pm.OilWaterDeclineCutModel_b),
                         NameOf(pm.OilWaterDeclineCutModel_TechnicalUR),
                         NameOf(pm.OilWaterDeclineCutModel_CumOilAtDeclineStart),
                         NameOf(pm.OilWaterDeclineCutModel_CumOilAtPlateauEnd),
                         NameOf(pm.OilWaterDeclineCutModel_WaterCutDataSource),
                         NameOf(pm.OilWaterDeclineCutModel_WaterCutAtDeclineStart),
                         NameOf(pm.OilWaterDeclineCutModel_CutDecline),
                         NameOf(pm.OilWaterDeclineLiquidRateModel_TerminalLiquidRate),
                         NameOf(pm.OilWaterDeclineLiquidRateModel_InitialLiquidRateDataSource),
                         NameOf(pm.OilWaterDeclineLiquidRateModel_InitialLiquidRate),
                         NameOf(pm.OilWaterGasDecline_GORTrend_TerminalGOR),
                         NameOf(pm.OilWaterGasDecline_GORTrend_GORDataSource),
                         NameOf(pm.OilWaterGasDecline_GORTrend_InitialGOR),
                         NameOf(pm.IsCalculatingPressures),
                         NameOf(pm.PressureCalcType),
                         NameOf(pm.PressureDatumShiftDataSource),
                         NameOf(pm.ReservoirToWellShift),
                         NameOf(pm.WellToTubingShift),
                         NameOf(pm.InflowEquationType),
                         NameOf(pm.LocalReservoirPressureOption),
                         NameOf(pm.InflowProductivityIndex),
                         NameOf(pm.InflowAFactor),
                         NameOf(pm.InflowFFactor),
                         NameOf(pm.TableHonorShutInPeriods),
                         NameOf(pm.RateMultiplier),
                         NameOf(pm.ReservesMultiplier),
                         NameOf(pm.ValueMultiplier),
                         NameOf(pm.RampUpDuration),
                         NameOf(pm.RampUpStartFraction),
                         NameOf(pm.UdfOilWeight),
                         NameOf(pm.UdfWaterWeight),
                         NameOf(pm.UdfProdGasWeight),
                         NameOf(pm.UdfLiftGasWeight),
                         NameOf(pm.OilRateConstraint),
                         NameOf(pm.WaterRateConstraint),
                         NameOf(pm.LiquidRateConstraint),
                         NameOf(pm.TotalGasRateConstraint),
                         NameOf(pm.LiftGasRateConstraint),
                         NameOf(pm.ProducedGasRateConstraint),
                         NameOf(pm.TGLRConstraintDataSource),
                         NameOf(pm.TGLRConstraint),
                         NameOf(pm.TGLRonlyBelowMaxLiftGas),
                         NameOf(pm.AbandonmentOilRate),
                         NameOf(pm.AbandonmentGasRate),
                         NameOf(pm.AbandonmentWaterCut),
                         NameOf(pm.AbandonmentPGOR),
                         NameOf(pm.PowerUsedConstant),
                         NameOf(pm.PowerUsedForOil),
                         NameOf(pm.PowerUsedForWater),
                         NameOf(pm.PowerUsedForTotalGas),
                         NameOf(pm.PowerUsedForLiftGas),
                         NameOf(pm.PowerUsedForInjectionWater),
                         NameOf(pm.PowerUsedForInjectionGas)}
        End Select

        Return priorityList
    End Function
    ''' <summary>
    ''' Searches the assembly that defines EntityInModel, ignoring case. It tries the name as stored
    ''' first, then retries it qualified with that class's namespace; a leading "FUTURE." is
    ''' replaced by that namespace. For example, "FUTURE.Well" is retried as the namespace plus
    ''' ".Well". Returns Nothing when neither lookup finds a type.
    ''' </summary>
    Public Function GetSelectedEntityType() As Type
        Dim baseAsm As Reflection.Assembly = GetType(EntityInModel).Assembly
        Dim baseNS As String = GetType(EntityInModel).Namespace
        Dim typeName As String = SelectedEntityTypeName
        Dim entType As Type = baseAsm.GetType(typeName, throwOnError:=False, ignoreCase:=True)
        If entType Is Nothing Then
            If typeName.StartsWith("FUTURE.", StringComparison.OrdinalIgnoreCase) Then
                typeName = baseNS & "." & typeName.Substring("FUTURE.".Length)
            Else
                typeName = baseNS & "." & typeName
            End If
            entType = baseAsm.GetType(typeName, throwOnError:=False, ignoreCase:=True)
        End If
        Return entType
    End Function
    ''' <summary>
    ''' Order matters: validation runs before the undo group exists, so a bad mapping throws without
    ''' any edit. The mapping must be built before the rows are processed, because UpdateEntity
    ''' reads it.
    ''' </summary>
    Protected Overrides Sub ProcessData()
        Dim entType As Type = GetSelectedEntityType()
        ValidateEntries(entType)
        sortedZeroIndexedEntityPropertyEnumerableKVP = GetSortedEntityPropertiesDictionary(entType, MappedPropertyNames)
        'EnsureEntitiesExist
        Dim groupUndo As New UserEdit(ModelToApplyTo, $"Create {SelectedEntityTypeName}(s) from AutoImport")
        'checks if the Entity properties are available, then creates any entities from the model that are in rows of the table
        'at first row assign name
        If entType Is GetType(Node) Then
            ' Nodes are all created in a first pass over the rows, before any property is set.
            EnsureEntitiesExist(EntityNameZeroIndex, GetType(Node), groupUndo)
        ElseIf entType Is GetType(Project) Then
            'project group name is probably better
            Dim kvp = sortedZeroIndexedEntityPropertyEnumerableKVP.FirstOrDefault(Function(item) String.Equals(item.Value, NameOf(ProjectPresentationModel.ProjectGroupName), StringComparison.OrdinalIgnoreCase))
            ' FirstOrDefault returns a default pair with a Nothing value when no column maps to
            ' ProjectGroupName, so groups are created only when such a column exists. Their names
            ' come from that column, not from the entity name column.
            If kvp.Value IsNot Nothing Then
                EnsureEntitiesExist(kvp.Key, GetType(ProjectGroup), groupUndo)
            End If

        End If

        ' For ApplyToScenariosInData the list starts empty and is refilled with the row's own
        ' scenario on every row. For the other options the same list serves all rows.
        Dim scenarioOption = GetScenarioOption()
        Dim scenarios = GetScenariosToApplyTo()
        For Each row As DataRow In m_sourceDT.Rows
            'perform any checks for each row that can throw an error. (The error wiill look wrong if we try to access other properties in the loop below)
            If scenarioOption = ScenarioOptions.ApplyToScenariosInData Then
                scenarios.Clear()
                ' A database null in the scenario column becomes an empty string.
                Dim scenarioName = Utilities.RemoveDBNullsFromString(row(ScenarioNameZeroIndex), "")
                Dim scenario As Scenario = ModelToApplyTo.ScenarioFoundFromName(scenarioName)
                If scenario IsNot Nothing AndAlso scenario.IsEditable Then
                    scenarios.Add(scenario)
                Else
                    ' Before throwing, edits already made for earlier rows are submitted as an
                    ' undo group, or the empty group is deleted. The reported row index is
                    ' zero-based.
                    Dim rowIdx = m_sourceDT.Rows.IndexOf(row)
                    If groupUndo.LowerEdits.Count > 0 Then
                        groupUndo.SubmitGroupToDbForUndoChanges()
                    Else
                        groupUndo.Delete()
                    End If
                    Throw New FUTUREException($"The scenario '{scenarioName}' in row {rowIdx} was not found or is not editable.")
                End If
            End If
            FindOrCreateFromDataRow(row, entType, scenarios, groupUndo)
        Next

        ' Entities created during the run become one undo step; an empty group is removed.
        If groupUndo.LowerEdits.Count > 0 Then
            groupUndo.SubmitGroupToDbForUndoChanges()
        Else
            groupUndo.Delete()
            groupUndo = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Calls FindOrCreateEntityInModel once per row with the name in the given column, even when
    ''' names repeat, passing the shared undo group.
    ''' </summary>
    Private Sub EnsureEntitiesExist(columnIndexOfName As Integer, entityType As Type, groupUndo As UserEdit)
        For Each row As DataRow In m_sourceDT.Rows
            Dim entName = Utilities.RemoveDBNullsFromString(row(columnIndexOfName), "")
            ModelToApplyTo.FindOrCreateEntityInModel(entName, entityType, groupUndo)
        Next
    End Sub

    ''' <summary>
    ''' Throws on the first problem found: missing type, missing model, an entity name index outside
    ''' the table's columns, or a scenario option that does not parse or whose scenario or column is
    ''' missing. It also throws for any mapped property that the presentation model lacks as a
    ''' public instance property (matched ignoring case), or cannot write.
    ''' </summary>
    Private Sub ValidateEntries(entityType As Type)
        If entityType Is Nothing Then Throw New ArgumentNullException(NameOf(entityType))
        Dim pmType As Type = EntityPresentationModel.GetPMType(entityType)
        Dim lastColIndex = m_sourceDT.Columns.Count - 1
        If ModelToApplyTo Is Nothing Then
            Throw New FUTUREException("Model is not specified in AutoImport")
        ElseIf EntityNameZeroIndex < 0 OrElse EntityNameZeroIndex > lastColIndex Then
            Throw New FUTUREException($"Entity Name has an invalid index value of {EntityNameZeroIndex}")
        End If
        Dim scenarioOption = GetScenarioOption()
        ' Only existence is checked here; GetScenariosToApplyTo later also requires the scenario
        ' to be editable.
        If scenarioOption = ScenarioOptions.ApplyToSingleScenario Then
            Dim scnName = ModelToApplyTo.ScenarioFoundFromName(SelectedScenarioName)
            If scnName Is Nothing Then
                Throw New FUTUREException($"Scenario Name has an invalid index value of {ScenarioNameZeroIndex}")
            End If
        ElseIf scenarioOption = ScenarioOptions.ApplyToScenariosInData AndAlso (ScenarioNameZeroIndex < 0 OrElse ScenarioNameZeroIndex > lastColIndex) Then
            Throw New FUTUREException($"Scenario Name has an invalid index value of {ScenarioNameZeroIndex}")
        End If

        For Each propName In MappedPropertyNames
            If String.Equals("<Ignore>", propName, StringComparison.OrdinalIgnoreCase) Then
                Continue For
            End If
            Dim propInfo As Reflection.PropertyInfo = pmType.GetProperty(propName, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
            If propInfo Is Nothing Then
                Throw New FUTUREException($"On validating '{Name}' for entity of type '{entityType.Name}', the Property '{propName}' was not found.")
            ElseIf Not propInfo.CanWrite Then
                Throw New FUTUREException($"On validating '{Name}' for entity of type '{entityType.Name}', the Property '{propName}' is not writable.")
            End If
        Next

    End Sub
    ''' <summary>
    ''' The entity is found or created from the row's name column, and Item1 takes it from the
    ''' returned tuple. The scenarios list is used only when the entity has scenario properties.
    ''' </summary>
    Private Sub FindOrCreateFromDataRow(sourceRow As DataRow,
                                        targetEntityType As Type,
                                        scenarios As List(Of Scenario),
                                        groupUndo As UserEdit)
        Dim nameFromRow As String = Utilities.RemoveDBNullsFromString(sourceRow(EntityNameZeroIndex), "")
        Dim targetEntity As EntityInModel = ModelToApplyTo.FindOrCreateEntityInModel(nameFromRow, targetEntityType, groupUndo).Item1

        If targetEntity.HasScenarioProperties Then
            For Each scn In scenarios
                ' Each scenario gets its own copy of the row's values.
                Dim entInScn = targetEntity(scn) 'this creates the entity in scenario if it does not exist
                'if created, there will be edits that should be added to the undo
                UpdateEntity(entInScn, sourceRow)
            Next
        Else
            UpdateEntity(targetEntity, sourceRow)
        End If

    End Sub
    ''' <summary>
    ''' Values are set through a presentation model built for the entity, in the order of the
    ''' mapping, so properties listed earlier in the priority list are written before those after
    ''' them. Raw cell values, including DBNull, are passed to SetPropertyValue unchanged.
    ''' ValidateAndRefresh runs once, after every mapped column of the row is set.
    ''' </summary>
    Private Sub UpdateEntity(targetEntity As Entity, sourceRow As DataRow)
        Dim pm = EntityPresentationModel.CreateTypeSpecificPM(targetEntity)
        For Each kvp In sortedZeroIndexedEntityPropertyEnumerableKVP
            Dim colIdx = kvp.Key
            Dim propName = kvp.Value
            ExpressionGetSetModule.SetPropertyValue(pm, propName, sourceRow(colIdx))
        Next
        pm.ValidateAndRefresh()
    End Sub


End Class
