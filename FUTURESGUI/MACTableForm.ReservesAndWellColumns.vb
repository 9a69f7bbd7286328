' Fills and lays out the well rows of a grid that lists, for each well, its cumulatives and last
' historical rates at the prediction start, and then one block per scenario of remaining reserves,
' starting rates, dates and decline-autofit status. CreateWellsColumns must run first: it sets the
' column count, builds every column and stores them in the m_ column fields and per-scenario
' arrays. RefreshRowReservesAndCumsAtStart then reads those fields to find each cell. The same
' columns show production or injection figures, chosen by whether the well's network is a
' production network. CreateColumns picks the column builder that matches a given grid.
Imports FUTURES.Core.DatabaseProductionProfile
Imports FUTURES.Core.PhysicalQuantities
Imports FUTURES.Core
Imports FUTURES.SharedCode

Partial Friend Class MACTableForm
  Inherits ModelViewControl

#Region "Variables"

  ' Cumulatives are held in stb and Mscf and shown in millions of them (MM stb, B scf); metric gas
  ' volumes and rates are shown in thousands of sm3.
  Private Const CUM_CONV As Double = 0.000001, FIELD_TO_GUI_CUMVOL_CONV As Double = 1, FIELD_TO_GUI_CUMVOL_CONV_OFFSET As Double = 1
  Private Const FIELD_TO_THOUSAND_SM3 As Double = 0.001, FIELD_TO_THOUSAND_SM3_PER_D As Double = 0.001

#Region "Column indices"

#End Region
#End Region

#Region "Private methods"


  ''' <summary>
  ''' Brings one wells-grid row up to date from its Well (held in the row's Tag) and from that
  ''' well's entity in each run scenario. A cell is written only when its value differs, so an
  ''' unchanged row leaves its cells untouched.
  ''' </summary>
  Private Sub RefreshRowReservesAndCumsAtStart(ByVal RowToRefresh As DataGridViewRow)



    ' With no model, or a closing one, there is nothing to read, so the row is left as it is.
    If ParentModel Is Nothing OrElse ParentModel.IsClosing Then
      Exit Sub
    Else
      ' When refresh is suspended, the calling thread is blocked for one second and the flag is
      ' checked once more; if it is still set, the row is skipped rather than refreshed.
      If SuspendRefresh Then
        System.Threading.Thread.Sleep(1000)
        If SuspendRefresh Then
          Exit Sub
        End If
      End If
    End If

    Dim dblNewValue As Double
    Dim PropertiesForUnits As WellProperties
    Dim blnProd As Boolean
    Dim W As Well

    ' Only rows of the wells grid are handled; rows from any other grid pass through with no
    ' change.
    If RowToRefresh.DataGridView Is WellsDGV Then
      W = CType(RowToRefresh.Tag, Well)
      ' Production wells fill the oil and produced-gas figures; any other network type fills the
      ' injected water and injected gas figures into the same columns.
      blnProd = (W.ParentNetwork.NetworkType = NetworkTypeList.ftProduction)
      With RowToRefresh
        'Cums
        If blnProd Then
          ' Liquid cumulatives are scaled by CUM_CONV before unit conversion, so 2,500,000 stb
          ' becomes 2.5 before it is converted to GUI units.
          dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(W.CumOilAtPredStart * CUM_CONV, PhysicalQuantityList.ftLiquidCumulative)
        Else
          dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(W.CumWaterInjAtPredStart * CUM_CONV, PhysicalQuantityList.ftLiquidCumulative)
        End If
        ' An empty cell (Nothing) is always written; otherwise the new value is written only when
        ' it differs from the one shown.
        If .Cells(m_CumOilClm.Index).Value Is Nothing OrElse CDbl(.Cells(m_CumOilClm.Index).Value) <> dblNewValue Then .Cells(m_CumOilClm.Index).Value = dblNewValue
        If blnProd Then
          ' Gas cumulatives are passed to the converter without the CUM_CONV scaling that the
          ' liquid cumulative gets.
          dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(W.CumProdGasAtPredStart, PhysicalQuantityList.ftGasCumulative)
        Else
          dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(W.CumGasInjAtPredStart, PhysicalQuantityList.ftGasCumulative)
        End If
        If .Cells(m_CumGasClm.Index).Value Is Nothing OrElse CDbl(.Cells(m_CumGasClm.Index).Value) <> dblNewValue Then .Cells(m_CumGasClm.Index).Value = dblNewValue
        'Last historical 
        Dim LastHist As DatabaseProductionProfile = W.LastHistoricalPriorToStart
        ' When there is no profile, or it reports no data, all three last-historical cells are
        ' cleared rather than left showing an older well's or run's values.
        If LastHist Is Nothing OrElse LastHist.NoDataFound Then
          .Cells(m_HistOilRateClm.Index).Value = Nothing
          .Cells(m_HistGasRateClm.Index).Value = Nothing
          .Cells(m_DateOfLastHistClm.Index).Value = Nothing
        Else
          If blnProd Then
            ' Only the first entry of the profile's rate per production day is used.
            dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(LastHist.Oil.RatePerProductionDay(0), PhysicalQuantityList.ftLiquidRate)
          Else
            dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(LastHist.InjectionWater.RatePerProductionDay(0), PhysicalQuantityList.ftLiquidRate)
          End If
          If .Cells(m_HistOilRateClm.Index).Value Is Nothing OrElse CDbl(.Cells(m_HistOilRateClm.Index).Value) <> dblNewValue Then .Cells(m_HistOilRateClm.Index).Value = dblNewValue
          If blnProd Then
            ' The extra factor passed to the converter is the one the class constants define for
            ' metric gas rates.
            dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(LastHist.ProdGas.RatePerProductionDay(0), PhysicalQuantityList.ftGasRate, FIELD_TO_THOUSAND_SM3_PER_D)
          Else
            dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(LastHist.InjectionGas.RatePerProductionDay(0), PhysicalQuantityList.ftGasRate, FIELD_TO_THOUSAND_SM3_PER_D)
          End If
          If .Cells(m_HistGasRateClm.Index).Value Is Nothing OrElse CDbl(.Cells(m_HistGasRateClm.Index).Value) <> dblNewValue Then .Cells(m_HistGasRateClm.Index).Value = dblNewValue
          ' The date is written every time, with no change check.
          .Cells(m_DateOfLastHistClm.Index).Value = LastHist.Dates(0)
        End If

        ' Index i matches the per-scenario column arrays built in CreateWellsColumns, so scenario
        ' i's values land in its own column of each block.
        For i As Integer = 0 To m_NumberOfRunScenarios - 1
          PropertiesForUnits = W.ScenarioEntity(ParentModel.Scenarios(i))
          'Colour and tooltip
          Dim col As Color
          Dim tt As String
          ' Cells are black when the scenario's primary control is the production model rates;
          ' otherwise they are grey and carry a tooltip, because the shown value may differ from
          ' what is produced.
          If PropertiesForUnits.PrimaryControlIsProdModelRates Then
            col = Color.Black
            tt = ""
          Else
            col = Color.Gray
            tt = "Under pressure control (so may differ)"
          End If

          'Oil Remaining
          Try
            If blnProd Then
              ' Any exception while computing the reserves is caught and turned into NaN, so one
              ' failing scenario does not stop the rest of the row from refreshing.
              dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(PropertiesForUnits.OilTechnicalReservesAtPredictionStart(True) * CUM_CONV, PhysicalQuantityList.ftLiquidCumulative, FIELD_TO_GUI_CUMVOL_CONV, FIELD_TO_GUI_CUMVOL_CONV_OFFSET)
            Else
              dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(PropertiesForUnits.InjectionWaterTechnicalReservesAtPredictionStart(True) * CUM_CONV, PhysicalQuantityList.ftLiquidCumulative, FIELD_TO_GUI_CUMVOL_CONV, FIELD_TO_GUI_CUMVOL_CONV_OFFSET)
            End If
          Catch ex As Exception
            dblNewValue = Double.NaN
          End Try
          With .Cells(m_OilRemainingClms(i).Index)
            If Double.IsNaN(dblNewValue) Then
              ' CDbl of an empty cell gives 0, so an empty cell also receives NaN; a cell that
              ' already holds NaN is not written again.
              If Not Double.IsNaN(CDbl(.Value)) Then .Value = Double.NaN
            Else
              If .Value Is Nothing OrElse CDbl(.Value) <> dblNewValue Then .Value = dblNewValue
            End If
            ' Colour and tooltip are set on every pass, whether or not the value changed, so they
            ' follow changes in the control mode.
            .Style.ForeColor = col
            .ToolTipText = tt
          End With
        Next i
        For i As Integer = 0 To m_NumberOfRunScenarios - 1
          PropertiesForUnits = W.ScenarioEntity(ParentModel.Scenarios(i))
          'Colour and tooltip
          Dim col As Color
          Dim tt As String
          If PropertiesForUnits.PrimaryControlIsProdModelRates Then
            col = Color.Black
            tt = ""
          Else
            col = Color.Gray
            tt = "Under pressure control (so may differ)"
          End If
          'Gas Remaining
          Try
            If blnProd Then
              ' Gas remaining gets both the CUM_CONV scaling and the metric thousand-sm3 factor,
              ' with 1 as the last converter argument.
              dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(PropertiesForUnits.ProducedGasTechnicalReservesAtPredictionStart(True) * CUM_CONV, PhysicalQuantityList.ftGasCumulative, FIELD_TO_THOUSAND_SM3, 1)
            Else
              dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(PropertiesForUnits.InjectionGasTechnicalReservesAtPredictionStart(True) * CUM_CONV, PhysicalQuantityList.ftGasCumulative, FIELD_TO_THOUSAND_SM3, 1)
            End If
          Catch ex As Exception
            dblNewValue = Double.NaN
          End Try
          With .Cells(m_GasRemainingClms(i).Index)
            If Double.IsNaN(dblNewValue) Then
              If Not Double.IsNaN(CDbl(.Value)) Then .Value = Double.NaN
            Else
              If .Value Is Nothing OrElse CDbl(.Value) <> dblNewValue Then .Value = dblNewValue
            End If
            .Style.ForeColor = col
            .ToolTipText = tt
          End With
        Next i
        For i As Integer = 0 To m_NumberOfRunScenarios - 1
          PropertiesForUnits = W.ScenarioEntity(ParentModel.Scenarios(i))
          'Colour and tooltip
          Dim col As Color
          Dim tt As String
          If PropertiesForUnits.PrimaryControlIsProdModelRates Then
            col = Color.Black
            tt = ""
          Else
            col = Color.Gray
            tt = "Under pressure control (so may differ)"
          End If
          'Starting oil rate
          Try
            ' Starting rates get the same NaN-on-exception handling and the same colour rule as
            ' the remaining-reserves blocks.
            If blnProd Then
              dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(PropertiesForUnits.PotentialOilRateAtPredictionStart, PhysicalQuantityList.ftLiquidRate)
            Else
              dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(PropertiesForUnits.PotentialInjectionWaterRateAtPredictionStart, PhysicalQuantityList.ftLiquidRate)
            End If
          Catch ex As Exception
            dblNewValue = Double.NaN
          End Try
          With .Cells(m_StartingOilRateClms(i).Index)
            If Double.IsNaN(dblNewValue) Then
              If Not Double.IsNaN(CDbl(.Value)) Then .Value = Double.NaN
            Else
              If .Value Is Nothing OrElse CDbl(.Value) <> dblNewValue Then .Value = dblNewValue
            End If
            .Style.ForeColor = col
            .ToolTipText = tt
          End With
        Next i
        For i As Integer = 0 To m_NumberOfRunScenarios - 1
          PropertiesForUnits = W.ScenarioEntity(ParentModel.Scenarios(i))
          'Colour and tooltip
          Dim col As Color
          Dim tt As String
          If PropertiesForUnits.PrimaryControlIsProdModelRates Then
            col = Color.Black
            tt = ""
          Else
            col = Color.Gray
            tt = "Under pressure control (so may differ)"
          End If
          'Starting gas rate
          Try
            If blnProd Then
              dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(PropertiesForUnits.PotentialGasRateAtPredictionStart, PhysicalQuantityList.ftGasRate, FIELD_TO_THOUSAND_SM3_PER_D)
            Else
              dblNewValue = ParentModel.ConvertFromFieldToGuiUnitsDbl(PropertiesForUnits.PotentialInjectionGasRateAtPredictionStart, PhysicalQuantityList.ftGasRate, FIELD_TO_THOUSAND_SM3_PER_D)
            End If
          Catch ex As Exception
            dblNewValue = Double.NaN
          End Try
          With .Cells(m_StartingGasRateClms(i).Index)
            If Double.IsNaN(dblNewValue) Then
              If Not Double.IsNaN(CDbl(.Value)) Then .Value = Double.NaN
            Else
              If .Value Is Nothing OrElse CDbl(.Value) <> dblNewValue Then .Value = dblNewValue
            End If
            .Style.ForeColor = col
            .ToolTipText = tt
          End With
        Next i
        'Dates
        Dim dtNewDate As Date
        For i As Integer = 0 To m_NumberOfRunScenarios - 1
          PropertiesForUnits = W.ScenarioEntity(ParentModel.Scenarios(i))
          ' The date block shows each scenario's TerminationDate, compared with CDate so that an
          ' equal date is not rewritten.
          dtNewDate = PropertiesForUnits.TerminationDate
          With .Cells(m_StartDateClms(i).Index)
            If .Value Is Nothing OrElse CDate(.Value) <> dtNewDate Then .Value = dtNewDate
          End With
        Next i
        'Declines
        Dim strDecline As String
        Dim cell As DataGridViewCell
        For i As Integer = 0 To m_NumberOfRunScenarios - 1
          PropertiesForUnits = W.ScenarioEntity(ParentModel.Scenarios(i))
          ' The decline text is N/A when the scenario's production model uses no decline, NO when
          ' it uses one without autofit, and FAILED or YES when autofit was used, depending on its
          ' outcome.
          If PropertiesForUnits.ProductionModel.UsingDecline Then
            If PropertiesForUnits.ProductionModel.UsesAutoFit Then
              If PropertiesForUnits.ProductionModel.AutoFitFailed Then
                strDecline = "FAILED"
              Else
                strDecline = "YES"
              End If
            Else
              strDecline = "NO"
            End If
          Else
            strDecline = "N/A"
          End If
          cell = .Cells(m_AutofitClms(i).Index)
          If cell.Value Is Nothing OrElse CStr(cell.Value) <> strDecline Then cell.Value = strDecline
        Next i
      End With
    End If

  End Sub


  ''' <summary>
  ''' Picks the column builder by comparing grid names; a grid whose name matches none of the three
  ''' does nothing.
  ''' </summary>
  Private Sub CreateColumns(ByVal DGVToRefresh As EvvezoDataGridView)
    Select Case DGVToRefresh.Name
      Case WellsDGV.Name
        CreateWellsColumns()
      Case NodesDGV.Name
        CreateNodesColumns()
      Case ModificationsDGV.Name
        CreateModificationsColumns()
    End Select
  End Sub

#Region "Add columns"

  ''' <summary>
  ''' Lays out the wells grid: categorisation columns first, then the fixed identity, cumulative and
  ''' last-history columns, then six blocks of one column per scenario, and finally Remarks. The
  ''' column fields set here are the ones the row refresh reads.
  ''' </summary>
  Public Sub CreateWellsColumns()
    With WellsDGV
      ' Column filters are deleted before any column is reassigned.
      .DeleteColumnFilters()

      ' The fixed columns are Field, Reservoir, Node, Well Element, Activity Group, Project, two
      ' cumulatives, two historical rates, the date and Remarks, making 12; Project Group adds the
      ' 13th.
      Dim numFixedColumns As Integer
      If ParentModel.UseProjectGroups Then
        numFixedColumns = 13
      Else
        numFixedColumns = 12
      End If

      ' For example, with 2 categorisations in the approval manager, no project groups and 3
      ' scenarios, this gives 2 + 12 + 18 = 32 columns: categorisations at 0 and 1, Field at 2,
      ' the history date at 12, the scenario blocks at 13 to 30 and Remarks at 31.
      .ColumnCount = ParentModel.NumberOfCategorisationsInWellApprovalManager + numFixedColumns + 6 * m_NumberOfRunScenarios

      ' Starts at -1 so that the first increment yields column 0; every column below takes the
      ' next index in turn.
      Dim clmIndex As Integer = -1
#Region "Categoryisations"
      For Each cat As Categorisation In ParentModel.Categorisations
        ' Every categorisation is first marked with -9999, so one that is not in the approval
        ' manager keeps no valid column index from an earlier layout.
        cat.SetColIndexInWellManager(-9999)
        If cat.IsInApprovalManager Then
          clmIndex += 1
          cat.SetColIndexInWellManager(clmIndex)
          With .Columns(cat.ColIndexInWellManager)
            .HeaderText = cat.Name
            .DividerWidth = 0
            .Name = cat.Name
          End With
          ' A filter is built on each categorisation column, as on the identity columns below.
          Dim newfilter As New FilterForDgvOnColumn(.Columns(cat.ColIndexInWellManager))
        End If
      Next cat
#End Region

      clmIndex += 1
      m_FieldClm = .Columns(clmIndex)
      With m_FieldClm

        .HeaderText = "Field"
        .Name = .HeaderText
      End With
      Dim newfilterF As New FilterForDgvOnColumn(m_FieldClm)

      clmIndex += 1
      m_ReservoirClm = .Columns(clmIndex)
      With m_ReservoirClm
        .HeaderText = "Reservoir"
        .Name = .HeaderText
      End With
      Dim newfilterR As New FilterForDgvOnColumn(m_ReservoirClm)

      clmIndex += 1
      m_W_NodeClm = .Columns(clmIndex)
      With m_W_NodeClm
        .HeaderText = "Node"
        .Name = .HeaderText
      End With
      Dim newfilterNode As New FilterForDgvOnColumn(m_W_NodeClm)

      clmIndex += 1
      m_WellClm = .Columns(clmIndex)
      With m_WellClm
        .HeaderText = "Well Element"
        .Name = .HeaderText
        ' The wider divider visually closes the location group that ends with the well element.
        .DividerWidth = 2
      End With
      Dim newfilter0 As New FilterForDgvOnColumn(m_WellClm)

      clmIndex += 1
      m_W_ActivityGpClm = .Columns(clmIndex)
      With m_W_ActivityGpClm
        .HeaderText = "Activity Group"
        .Name = .HeaderText
      End With
      Dim newfilter1 As New FilterForDgvOnColumn(m_W_ActivityGpClm)

      clmIndex += 1
      m_W_ProjectClm = .Columns(clmIndex)
      With m_W_ProjectClm
        .HeaderText = "Project"
        .Name = .HeaderText
      End With
      Dim newfilter2 As New FilterForDgvOnColumn(m_W_ProjectClm)

      ' The wider divider closes the identity group on its last column: Project Group when project
      ' groups are used, otherwise Project. The field is set to Nothing when there is no group
      ' column.
      If ParentModel.UseProjectGroups Then
        clmIndex += 1
        m_W_ProjectGroupClm = .Columns(clmIndex)
        With m_W_ProjectGroupClm
          .HeaderText = "Project Group"
          .Name = .HeaderText
          .DividerWidth = 2
        End With
        m_W_ProjectClm.DividerWidth = 0
        Dim newfilter3 As New FilterForDgvOnColumn(m_W_ProjectGroupClm)
      Else
        m_W_ProjectGroupClm = Nothing
        m_W_ProjectClm.DividerWidth = 2
      End If

      clmIndex += 1
      ' Cumulative columns carry Double values shown to four decimals; the headers only say which
      ' of production or injection they hold, and the units appear in the header grid set at the
      ' end.
      m_CumOilClm = .Columns(clmIndex)
      With m_CumOilClm
        .HeaderText = "Oil/InjWater"
        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        .DividerWidth = 0
        .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        .CellTemplate.Style.Format() = "N4"
        .ValueType = GetType(Double)
      End With

      clmIndex += 1
      m_CumGasClm = .Columns(clmIndex)
      With m_CumGasClm
        .HeaderText = "Gas/InjGas"
        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        .DividerWidth = 2
        .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        .CellTemplate.Style.Format() = "N4"
        .ValueType = GetType(Double)
      End With


      clmIndex += 1
      m_HistOilRateClm = .Columns(clmIndex)
      With m_HistOilRateClm
        .HeaderText = "Oil/InjWater"
        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        .DividerWidth = 0
        .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Rates are shown to two decimals.
        .CellTemplate.Style.Format() = "N2"
        .ValueType = GetType(Double)
      End With

      clmIndex += 1
      m_HistGasRateClm = .Columns(clmIndex)
      With m_HistGasRateClm
        .HeaderText = "Gas/InjGas"
        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        .DividerWidth = 0
        .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        .CellTemplate.Style.Format() = "N2"
        .ValueType = GetType(Double)
      End With

      clmIndex += 1
      m_DateOfLastHistClm = .Columns(clmIndex)
      With m_DateOfLastHistClm
        .HeaderText = "Date"
        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        .DividerWidth = 2
        .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Dates use the application's stored date format, and the column type is Date so the cells
        ' compare and sort as dates.
        .CellTemplate.Style.Format() = FUTURES.Core.FUTUREApplication.Instance.StoredDateFormat
        .ValueType = GetType(Date)
      End With



#Region "Scenario by scenario outputs"
      ' The six per-scenario arrays are sized from the model's scenario count, one slot per
      ' scenario.
      ReDim m_OilRemainingClms(ParentModel.Scenarios.Count - 1)
      ReDim m_GasRemainingClms(ParentModel.Scenarios.Count - 1)
      ReDim m_StartingOilRateClms(ParentModel.Scenarios.Count - 1)
      ReDim m_StartingGasRateClms(ParentModel.Scenarios.Count - 1)
      ReDim m_StartDateClms(ParentModel.Scenarios.Count - 1)
      ReDim m_AutofitClms(ParentModel.Scenarios.Count - 1)

      Dim i As Integer
      For i = 0 To ParentModel.Scenarios.Count - 1
        clmIndex += 1
        m_OilRemainingClms(i) = .Columns(clmIndex)
        With m_OilRemainingClms(i)
          .HeaderText = ParentModel.Scenarios(i).ScenarioName
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
          .DividerWidth = 0
          .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
          .CellTemplate.Style.Format() = "N4"
          .ValueType = GetType(Double)
        End With
        ' Each scenario column is tied to its scenario through the grid's per-column
        ' filter-and-scenario record.
        EvvezoDataGridView.FilterAndScenarioForThisColumn(m_OilRemainingClms(i)).Scenario = ParentModel.Scenarios(i)
      Next i
      ' The last column of each scenario block gets the wider divider so that the blocks are
      ' visibly separated.
      m_OilRemainingClms(ParentModel.Scenarios.Count - 1).DividerWidth = 2

      For i = 0 To ParentModel.Scenarios.Count - 1
        clmIndex += 1
        m_GasRemainingClms(i) = .Columns(clmIndex)
        With m_GasRemainingClms(i)
          .HeaderText = ParentModel.Scenarios(i).ScenarioName
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
          .DividerWidth = 0
          .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
          .CellTemplate.Style.Format() = "N4"
          .ValueType = GetType(Double)
        End With
        EvvezoDataGridView.FilterAndScenarioForThisColumn(m_GasRemainingClms(i)).Scenario = ParentModel.Scenarios(i)
      Next i
      m_GasRemainingClms(ParentModel.Scenarios.Count - 1).DividerWidth = 2


      ' Add scenario starting rates and start dates, autofit usage
      For i = 0 To ParentModel.Scenarios.Count - 1
        clmIndex += 1
        m_StartingOilRateClms(i) = .Columns(clmIndex)
        With m_StartingOilRateClms(i)
          .HeaderText = ParentModel.Scenarios(i).ScenarioName
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
          .DividerWidth = 0
          .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
          .CellTemplate.Style.Format() = "N2"
          .ValueType = GetType(Double)
        End With
        EvvezoDataGridView.FilterAndScenarioForThisColumn(m_StartingOilRateClms(i)).Scenario = ParentModel.Scenarios(i)
      Next i
      m_StartingOilRateClms(ParentModel.Scenarios.Count - 1).DividerWidth = 2

      For i = 0 To ParentModel.Scenarios.Count - 1
        clmIndex += 1
        m_StartingGasRateClms(i) = .Columns(clmIndex)
        With m_StartingGasRateClms(i)
          .HeaderText = ParentModel.Scenarios(i).ScenarioName
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
          .DividerWidth = 0
          .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
          .CellTemplate.Style.Format() = "N2"
          .ValueType = GetType(Double)
        End With
        EvvezoDataGridView.FilterAndScenarioForThisColumn(m_StartingGasRateClms(i)).Scenario = ParentModel.Scenarios(i)
      Next i
      m_StartingGasRateClms(ParentModel.Scenarios.Count - 1).DividerWidth = 2

      For i = 0 To ParentModel.Scenarios.Count - 1
        clmIndex += 1
        m_StartDateClms(i) = .Columns(clmIndex)
        With m_StartDateClms(i)
          .HeaderText = ParentModel.Scenarios(i).ScenarioName
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
          .DividerWidth = 0
          .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
          .CellTemplate.Style.Format() = FUTURES.Core.FUTUREApplication.Instance.StoredDateFormat
          .ValueType = GetType(Date)
        End With
        EvvezoDataGridView.FilterAndScenarioForThisColumn(m_StartDateClms(i)).Scenario = ParentModel.Scenarios(i)
      Next i
      m_StartDateClms(ParentModel.Scenarios.Count - 1).DividerWidth = 2


      For i = 0 To ParentModel.Scenarios.Count - 1
        clmIndex += 1
        m_AutofitClms(i) = .Columns(clmIndex)
        With m_AutofitClms(i)
          ' Autofit columns set Name rather than HeaderText, include the scenario name, hold text
          ' and are centred.
          .Name = "Decline Autofit (" & ParentModel.Scenarios(i).ScenarioName & ")"
          .DividerWidth = 0
          .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
          .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With
        Dim newfilter As New FilterForDgvOnColumn(m_AutofitClms(i))
        EvvezoDataGridView.FilterAndScenarioForThisColumn(m_AutofitClms(i)).Scenario = ParentModel.Scenarios(i)
      Next i
      m_AutofitClms(ParentModel.Scenarios.Count - 1).DividerWidth = 2

#End Region

      clmIndex += 1
      m_W_RemarksClm = .Columns(clmIndex)
      With m_W_RemarksClm
        .HeaderText = "Remarks"
        .Name = .HeaderText
        ' Remarks takes up the remaining grid width but never shrinks below the default column
        ' width.
        .MinimumWidth = DEFAULT_COL_WIDTH
        .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
      End With
      Dim newfilterR1 As New FilterForDgvOnColumn(m_W_RemarksClm)

      ' The group headers in the separate header grid get the current unit labels, so a change of
      ' unit system shows after the columns are rebuilt.
      With ParentModel.Units_Label

        'WellsHeadersDGV
        WellsHeadersDGV.Columns("clmCumulatives").HeaderText = "Cumulative Production" & " (" & .LiqVolume & "/" & .GasVolume & ")"

        WellsHeadersDGV.Columns("clmOilReserves").HeaderText = "Oil Remaining" & " (" & .LiqVolume & ")"
        WellsHeadersDGV.Columns("clmGasReserves").HeaderText = "Gas Remaining" & " (" & .GasVolume & ")"

      End With

    End With
  End Sub

#End Region

#End Region

End Class
