' Decides which cells of one well-segment grid row can be edited, keeps the entity choice in step
' with the selected run, and wraps the base table write. SetEnablingForProductionModel reads the
' row's selector cells (fit method, profile type, production model and its sub-options) into local
' flags. It then switches every dependent column of that row on or off through
' DGVEditTable.SetCellEnabling. RunNameChanged refills the "Name of Entity" combo cell from the
' chosen run's profiled entities, unless m_ReadingRowDataFromEntity is set. WriteTableToEntity
' turns a shared core user setting on for the duration of the base write.
Option Explicit On
Imports FUTURES.Core

Partial Public Class TableEditWellSegmentForm
    Inherits TableEditFormUnbound
#Region "Class variables"
#End Region
#Region "Class constants"
#End Region
#Region "Subroutines"
    ''' <summary>
    ''' Every flag starts False, as VB Booleans do, so any column that no branch below switches on
    ''' ends up disabled. For example, "Gas Decline" with "Manually fit" sets
    ''' GasRateDeclineIsAllowed, CgrWgrDeclineIsAllowed and CalibratableProfileMethod. That enables
    ''' the whole gas-rate and CGR/WGR groups, including terminal values, and leaves every oil-cut,
    ''' oil-rate, liquid and GOR column disabled.
    ''' </summary>
    Private Sub SetEnablingForProductionModel(ByVal RowIndex As Integer)
        Dim currentRow As DataGridViewRow
        Dim NonMultiwellSpectreNode As Boolean
        Dim CalibratableProfileMethod As Boolean
        Dim SingleEntityTableApplication As Boolean
        Dim DeclineApplication As Boolean
        Dim AllableToBeExpandedTable As Boolean
        Dim TotalNumIsAdjustable As Boolean
        Dim LookupAreaIsAllowed As Boolean
        Dim JoinTableWellsIsAllowed As Boolean
        Dim OilGasWaterDeclineIsAllowed As Boolean
        Dim LiquidTrendDeclineIsAllowed As Boolean
        Dim CutDeclineIsAllowed As Boolean
        Dim RateDeclineIsAllowed As Boolean
        Dim GasBreakthroughIsAllowed As Boolean
        Dim GasRateDeclineIsAllowed As Boolean
        Dim GorTrendAllowed As Boolean
        Dim CgrWgrDeclineIsAllowed As Boolean


        ' RowIndex must be a valid row of DGVEditTable, because Rows.Item is indexed directly.
        currentRow = DGVEditTable.Rows.Item(RowIndex)

        ' Only the exact text "Manually fit" counts. The flag gates the calibration columns
        ' (ultimate recovery, d value, plateau cumulatives, initial and terminal values), while
        ' curve type, a, b and start-option columns need only their group flag.
        If CStr(currentRow.Cells("Decline Fit Method").Value) = "Manually fit" Then
            CalibratableProfileMethod = True
        Else
            CalibratableProfileMethod = False
        End If

        ' Any value other than exactly "Simple", including an empty cell, is treated as non-simple
        ' and enables the acceleration columns.
        If CStr(currentRow.Cells("Profile Type").Value) = "Simple" Then
            NonMultiwellSpectreNode = False
        Else
            NonMultiwellSpectreNode = True
        End If

        ' A model with no matching case, and "Constant II" which sets nothing, leaves all model
        ' flags False, so every model-specific column is disabled.
        Select Case CStr(currentRow.Cells("Production Model").Value)
            Case "Share of Reservoir Model"
                SingleEntityTableApplication = True
            Case "Well Table"
                DeclineApplication = True
                ' An adjustable table enables only "Number of Points". A fixed table instead
                ' enables the source columns (run, entity, join) and may also enable look-up and
                ' join points.
                If CBool(currentRow.Cells("Adjustable Table").Value) Then
                    AllableToBeExpandedTable = True
                Else
                    TotalNumIsAdjustable = True
                    ' The parent node is looked up by the name in the "Parent Node" cell so that
                    ' its network type can be tested below. The And there is not short-circuiting,
                    ' so the node is used even when the profile type is "Incremental".
                    Dim JoinableNode As Node = ParentModel.NodeFoundFromName(CStr(currentRow.Cells("Parent Node").Value), False, False)
                    ' Table look-up is offered only for non-incremental profiles whose parent
                    ' node's network is a production network.
                    If CStr(currentRow.Cells("Profile Type").Value) <> "Incremental" And JoinableNode.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        LookupAreaIsAllowed = True
                    End If

                    ' The cell holds the display description of the enum value, not the value
                    ' itself, so the comparison goes through GetEnumDescription. Only
                    ' SpecifyPoints enables the two cumulative-value columns.
                    If CStr(currentRow.Cells("Join of Table to History").Value) = EnumDescriptorUtilities.GetEnumDescription(TableFromDbProfile.TableJoinOptions.SpecifyPoints) Then
                        JoinTableWellsIsAllowed = True
                    End If
                End If

            Case "Oil/gas/water Decline"
                OilGasWaterDeclineIsAllowed = True
                ' Cut decline and rate decline each also enable the liquid-trend columns. The
                ' independent rate-and-cut option enables both curve groups but not the liquid
                ' trend.
                Select Case CStr(currentRow.Cells("Decline Liquid Calculation").Value)
                    Case cutDeclineString
                        CutDeclineIsAllowed = True
                        LiquidTrendDeclineIsAllowed = True
                    Case rateDeclineString
                        RateDeclineIsAllowed = True
                        LiquidTrendDeclineIsAllowed = True
                    Case indepRateAndCutString
                        CutDeclineIsAllowed = True
                        RateDeclineIsAllowed = True
                End Select
                ' Each gas option enables exactly one gas group. This selector is only read for
                ' the oil/gas/water model.
                Select Case CStr(currentRow.Cells("Type of Gas Calculation").Value)
                    Case "FGLR trend"
                        GasBreakthroughIsAllowed = True
                    Case "Gas-rate decline"
                        GasRateDeclineIsAllowed = True
                    Case "GOR trend"
                        GorTrendAllowed = True
                End Select
            ' Gas decline enables the gas-rate and CGR/WGR groups but leaves
            ' OilGasWaterDeclineIsAllowed False. As a result, the liquid and gas-calculation
            ' selector columns stay disabled.
            Case "Gas Decline"
                GasRateDeclineIsAllowed = True
                CgrWgrDeclineIsAllowed = True
            Case "Constant II"
        End Select

        ' Every column is set on each call, so a column can be switched off as well as on. Calling
        ' this again after any selector cell changes re-evaluates the whole row from scratch.
        With DGVEditTable
            .SetCellEnabling(.Columns.Item("Accelerate from / Increment to").Index, RowIndex, NonMultiwellSpectreNode)
            .SetCellEnabling(.Columns.Item("Name of Single Well for Acc./Incr.").Index, RowIndex, NonMultiwellSpectreNode)

            .SetCellEnabling(.Columns.Item("Share of Production").Index, RowIndex, SingleEntityTableApplication)
            ' This is the inverse of the acceleration columns: it is enabled only when the profile
            ' type is "Simple".
            .SetCellEnabling(.Columns.Item("Primary Control").Index, RowIndex, Not NonMultiwellSpectreNode)
            ' Shut-in periods apply to both the share-of-reservoir model and the well-table model.
            .SetCellEnabling(.Columns.Item("Honor Table Shut-In Periods").Index, RowIndex, (SingleEntityTableApplication Or DeclineApplication))

            .SetCellEnabling(.Columns.Item("Adjustable Table").Index, RowIndex, DeclineApplication)
            .SetCellEnabling(.Columns.Item("Number of Points").Index, RowIndex, AllableToBeExpandedTable)
            .SetCellEnabling(.Columns.Item("Name of Spectre").Index, RowIndex, TotalNumIsAdjustable)
            .SetCellEnabling(.Columns.Item("Name of Entity").Index, RowIndex, TotalNumIsAdjustable)
            .SetCellEnabling(.Columns.Item("Join of Table to History").Index, RowIndex, TotalNumIsAdjustable)

            .SetCellEnabling(.Columns.Item("Table Look-up By").Index, RowIndex, LookupAreaIsAllowed)
            .SetCellEnabling(.Columns.Item("Table Cumulative Value").Index, RowIndex, JoinTableWellsIsAllowed)
            .SetCellEnabling(.Columns.Item("Historical Cumulative Value").Index, RowIndex, JoinTableWellsIsAllowed)

            .SetCellEnabling(.Columns.Item("Decline Liquid Calculation").Index, RowIndex, OilGasWaterDeclineIsAllowed)

            .SetCellEnabling(.Columns.Item("Oil-cut Decline Curve Type").Index, RowIndex, CutDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item("Oil-cut Oil Ultimate Recovery").Index, RowIndex, CutDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item(m_Decline_d_OilCutText).Index, RowIndex, CutDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("Cum. Oil at Cut Decline Plateau Start").Index, RowIndex, CutDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("Cum. Oil at Cut Decline Plateau End").Index, RowIndex, CutDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("Oil-cut a").Index, RowIndex, CutDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item("Oil-cut b").Index, RowIndex, CutDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item("Water-cut Start Option").Index, RowIndex, CutDeclineIsAllowed)
            ' Initial-value columns need three things: the group flag, manual fit, and a start
            ' option of exactly "User specified". For example, cut decline, "Manually fit" and
            ' "User specified" enables the column, while any other start option disables it. The
            ' start option is read from the grid's current value even when that cell is itself
            ' disabled.
            .SetCellEnabling(.Columns.Item(m_DeclineInitialWcText).Index, RowIndex, (CutDeclineIsAllowed And CalibratableProfileMethod) And CStr(DGVEditTable.Item("Water-cut Start Option", RowIndex).Value) = "User specified")

            .SetCellEnabling(.Columns.Item("Oil-rate Decline Curve Type").Index, RowIndex, RateDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item("Oil-rate Oil Ultimate Recovery").Index, RowIndex, RateDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item(m_Decline_d_OilRateText).Index, RowIndex, RateDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("Cum. Oil at Rate Decline Plateau Start").Index, RowIndex, RateDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("Cum. Oil at Rate Decline Plateau End").Index, RowIndex, RateDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("Oil-rate a").Index, RowIndex, RateDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item("Oil-rate b").Index, RowIndex, RateDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item("Oil-rate Start Option").Index, RowIndex, RateDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item(m_DeclineInitialOilRateText).Index, RowIndex, (RateDeclineIsAllowed And CalibratableProfileMethod) And CStr(DGVEditTable.Item("Oil-rate Start Option", RowIndex).Value) = "User specified")

            .SetCellEnabling(.Columns.Item("Liquid-rate Start Option").Index, RowIndex, LiquidTrendDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item(m_DeclineInitialLiquidRateText).Index, RowIndex, (LiquidTrendDeclineIsAllowed And CalibratableProfileMethod) And CStr(DGVEditTable.Item("Liquid-rate Start Option", RowIndex).Value) = "User specified")
            ' Terminal values depend only on the group and manual fit, with no start-option test.
            .SetCellEnabling(.Columns.Item("Terminal Liquid-rate").Index, RowIndex, LiquidTrendDeclineIsAllowed And CalibratableProfileMethod)


            .SetCellEnabling(.Columns.Item("Type of Gas Calculation").Index, RowIndex, OilGasWaterDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item("Initial free-gas / liquid ratio").Index, RowIndex, GasBreakthroughIsAllowed)
            .SetCellEnabling(.Columns.Item("Equilibrium free-gas / liquid ratio").Index, RowIndex, GasBreakthroughIsAllowed)
            .SetCellEnabling(.Columns.Item("Gas breakthrough").Index, RowIndex, GasBreakthroughIsAllowed)

            .SetCellEnabling(.Columns.Item("Gas-rate Decline Curve Type").Index, RowIndex, GasRateDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item("Gas-rate Gas Ultimate Recovery").Index, RowIndex, GasRateDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item(m_Decline_d_GasRateText).Index, RowIndex, GasRateDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("Cum. Gas at Decline Plateau Start").Index, RowIndex, GasRateDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("Cum. Gas at Decline Plateau End").Index, RowIndex, GasRateDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("Gas-rate Start Option").Index, RowIndex, GasRateDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item(m_DeclineInitialGasRateText).Index, RowIndex, (GasRateDeclineIsAllowed And CalibratableProfileMethod) And CStr(DGVEditTable.Item("Gas-rate Start Option", RowIndex).Value) = "User specified")
            .SetCellEnabling(.Columns.Item("Gas-rate a").Index, RowIndex, GasRateDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item("Gas-rate b").Index, RowIndex, GasRateDeclineIsAllowed)

            .SetCellEnabling(.Columns.Item("CGR/WGR Start Option").Index, RowIndex, CgrWgrDeclineIsAllowed)
            .SetCellEnabling(.Columns.Item(m_DeclineInitialCgrText).Index, RowIndex, (CgrWgrDeclineIsAllowed And CalibratableProfileMethod) And CStr(DGVEditTable.Item("CGR/WGR Start Option", RowIndex).Value) = "User specified")
            .SetCellEnabling(.Columns.Item("Terminal CGR").Index, RowIndex, CgrWgrDeclineIsAllowed And CalibratableProfileMethod)
            .SetCellEnabling(.Columns.Item("CGR changing in Plateau").Index, RowIndex, CgrWgrDeclineIsAllowed)
            ' The initial WGR shares the "CGR/WGR Start Option" cell with the initial CGR, so both
            ' switch together.
            .SetCellEnabling(.Columns.Item(m_DeclineInitialWgrText).Index, RowIndex, (CgrWgrDeclineIsAllowed And CalibratableProfileMethod) And CStr(DGVEditTable.Item("CGR/WGR Start Option", RowIndex).Value) = "User specified")
            .SetCellEnabling(.Columns.Item("Terminal WGR").Index, RowIndex, CgrWgrDeclineIsAllowed And CalibratableProfileMethod)

            ' The GOR columns are reachable only through the oil/gas/water model with "GOR trend"
            ' chosen.
            .SetCellEnabling(.Columns.Item("GOR Start Option").Index, RowIndex, GorTrendAllowed)
            .SetCellEnabling(.Columns.Item(m_GorTrendInitialText).Index, RowIndex, (GorTrendAllowed And CalibratableProfileMethod) And CStr(DGVEditTable.Item("GOR Start Option", RowIndex).Value) = "User specified")
            .SetCellEnabling(.Columns.Item("Terminal GOR").Index, RowIndex, GorTrendAllowed And CalibratableProfileMethod)
        End With
    End Sub
    ''' <summary>
    ''' Does nothing while m_ReadingRowDataFromEntity is True, so loading a row keeps its stored
    ''' entity. Otherwise it keeps the previous entity if the new run has a profile for it, falls
    ''' back to the row's "Well Name", and else uses an empty string. For example, with previous
    ''' entity "A" and a run that profiles only "W1" (the well name), the cell gets "W1".
    ''' </summary>
    Private Sub RunNameChanged(ByVal RowIndex As Integer)
        Dim CmdCellIndex As Integer
        Dim DbName As String
        Dim CellToChange As DataGridViewComboBoxCell
        Dim newWellNameString As String
        Dim WellName As String
        CmdCellIndex = DGVEditTable.Columns.Item("Name of Spectre").Index
        DbName = CStr(DGVEditTable.Item(CmdCellIndex, RowIndex).Value)
        ' The cast requires "Name of Entity" to be a combo-box column.
        CellToChange = CType(DGVEditTable.Rows.Item(RowIndex).Cells("Name of Entity"), DataGridViewComboBoxCell)
        If m_ReadingRowDataFromEntity = False Then
            If CellToChange.Value IsNot Nothing Then
                ' The trimmed text is the key tested against the run's EntitiesWithProfiles.
                newWellNameString = Trim(CStr(CellToChange.Value))
            Else
                newWellNameString = ""
            End If
            ' The value is cleared before the run lookup. If no run matches the long name in "Name
            ' of Spectre", the cell is left as Nothing.
            CellToChange.Value = Nothing
            Dim OurRun As DatabaseRun = ParentModel.Database.DatabaseRunFromLongName(DbName)
            If OurRun IsNot Nothing Then
                If OurRun.EntitiesWithProfiles.ContainsKey(newWellNameString) Then
                    FillComboBoxCellWithSingleValue(CellToChange, newWellNameString)
                Else
                    WellName = CStr(DGVEditTable.Rows.Item(RowIndex).Cells("Well Name").Value)
                    If OurRun.EntitiesWithProfiles.ContainsKey(WellName) Then
                        FillComboBoxCellWithSingleValue(CellToChange, WellName)
                    Else
                        FillComboBoxCellWithSingleValue(CellToChange, "")
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The setting lives on the shared frmMainV2 instance, so it is True for the whole base write.
    ''' It is put back to False afterwards only when this method was the one that changed it. A
    ''' setting that was already True stays True.
    ''' </summary>
    Protected Overrides Sub WriteTableToEntity()
        Dim CutSettingChanged As Boolean
        If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.AllowRateAndCutDeclinesToChangeEachOthersURs = False Then
            frmMainV2.Instance.MyFutureUserSettings.CoreSettings.AllowRateAndCutDeclinesToChangeEachOthersURs = True
            CutSettingChanged = True
        End If

        MyBase.WriteTableToEntity()
        If CutSettingChanged Then
            frmMainV2.Instance.MyFutureUserSettings.CoreSettings.AllowRateAndCutDeclinesToChangeEachOthersURs = False
        End If
    End Sub
#End Region
End Class
