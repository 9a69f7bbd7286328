' Builds tabular forecast reports in a dockable grid: reserves by well, reservoir or field,
' payments made, initial activity impacts, and reserves for a chosen set of entities or their
' difference from a base run. Each report is built for one profile run of the database run given
' to the constructor. The constructor fills SubRunComboBox with those profile runs and bounds the
' date pickers, but builds no report itself. Selecting a profile, changing the dates or picking a
' menu option calls UpdateDisplayedReport. That method copies the picker dates into m_StartDate
' and m_EndDate, then dispatches on ReportType to one Setup routine. Each Setup routine creates a
' new DataTable, converts field-unit values when the units label is metric, binds the table to
' ReportDataGridView and formats columns by position. SaveReportToExcel steps the combo box
' through every profile, lets each selection rebuild the grid, and stacks the rows under one
' header row in a SpreadsheetGear workbook.
Imports System.ComponentModel
Imports FUTURES.Core
Imports SpreadsheetGear

''' <summary>
''' Holds the report settings (DisplayFluid, ReportType, EntityAndTypeNames, BaseRun) and the date
''' range that every Setup routine reads. The grid's table is rebuilt from scratch on each
''' UpdateDisplayedReport, so only these fields and the controls carry state from one build to the
''' next.
''' </summary>
Public Class ReportViewer
    Inherits FutureGUIDockableControl

    ''' <summary>
    ''' Both is acted on only by SetupReservesOrDifferenceForSelection, which then emits the oil and
    ''' gas column sets side by side. SetupByWell, SetupByReservoir and SetupByField test only for
    ''' Oil, so Gas and Both give the same gas report there.
    ''' </summary>
    Public Enum DisplayFluids
        Oil
        Gas
        Both
    End Enum
    ''' <summary>
    ''' UpdateDisplayedReport and SaveReportToExcel each map every value here to a setup routine and
    ''' a worksheet name, and both throw NotImplementedException for a value they do not list. A new
    ''' report type therefore needs an entry in both places.
    ''' </summary>
    Public Enum ReportTypes As Integer
        ByWell = 0
        ByReservoir = 1
        ByField = 2
        Payments = 3
        ActivityImpacts = 4
        ReservesForSelection = 5
        ReservesDifference = 6
    End Enum
    ''' <summary>
    ''' Changed by UpdateFluidOrReport from the Oil and Gas menu items. Every reserves routine reads
    ''' it to choose column labels, queries, and which cumulative curve (Oil or ProducedGas) to
    ''' evaluate.
    ''' </summary>
    Public DisplayFluid As DisplayFluids = DisplayFluids.Oil
    ''' <summary>
    ''' The context menu can switch this only among ByWell, ByReservoir and ByField. The constructor
    ''' hides those menu items for the other report types, so for them the value comes from the
    ''' constructor argument.
    ''' </summary>
    Public ReportType As ReportTypes = ReportTypes.ByWell
    ''' <summary>
    ''' Maps entity name (key) to entity type (value) for the selection and difference reports.
    ''' SortedList keeps the keys unique and ordered, so rows come out sorted by name and never
    ''' break the Unique constraint on the Entity Name column. An empty list gives a table with
    ''' columns but no rows.
    ''' </summary>
    Friend EntityAndTypeNames As New SortedList(Of String, String)
    Friend SubtrahendRun As DatabaseRun

    Private m_DatabaseAddress As String
    Private m_CalculationDate As Date
    ''' <summary>
    ''' Parent run passed to the constructor. Its profile runs fill the combo box, and its Name,
    ''' Description, LongName, ID and Database supply messages, the description box and the Excel
    ''' header.
    ''' </summary>
    Private m_dbRun As DatabaseRun
    ''' <summary>
    ''' Backing field for DatabaseRunBeingViewed. The constructor resets it to Nothing at the end,
    ''' so the first UpdateDisplayedReport sees the selected profile as a change and applies that
    ''' profile's metric setting.
    ''' </summary>
    Private m_currentSubRun As DatabaseRun
    ''' <summary>
    ''' Run to subtract in the difference report. It may be a forecast or a single profile;
    ''' GetBaseSubRun resolves it to the profile that matches the one being viewed.
    ''' </summary>
    Private m_BaseRun As DatabaseRun
    Private m_BaseSubRun As DatabaseRun
    ''' <summary>
    ''' Supplies the unit text for column headers and the IsMetric flag. All values are first
    ''' produced in field units and converted only when IsMetric is set.
    ''' </summary>
    Private m_unitsLabel As New UnitsLabel(False)
    ''' <summary>
    ''' True while the constructor fills the combo box and date pickers, so the SelectedIndexChanged
    ''' and ValueChanged events raised by that setup do not build a report. It stays True when no
    ''' profiles are found, which keeps those handlers inert.
    ''' </summary>
    Private m_initializing As Boolean
    ''' <summary>
    ''' Set only for the duration of SaveReportToExcel, so the per-profile rebuilds during export do
    ''' not pop up the missing-base message once for every profile.
    ''' </summary>
    Private m_IsSavingToExcel As Boolean
    ''' <summary>
    ''' Copied from the pickers at the start of each UpdateDisplayedReport and read by every Setup
    ''' routine and the Excel header. The date handlers compare against them to skip a rebuild when
    ''' neither date has changed.
    ''' </summary>
    Private m_StartDate, m_EndDate As DateTime

    ''' <summary>
    ''' True while a picker's calendar is dropped down. ValueChanged then ignores each click, and
    ''' CloseUp clears the flag and rebuilds once.
    ''' </summary>
    Private IsShowingDateDropDownCalendar As Boolean = False

    ''' <summary>
    ''' The profile run whose data fills the grid. It is Nothing until the combo box has a
    ''' selection, and every Setup routine dereferences it, so UpdateDisplayedReport checks it
    ''' before dispatching. Assigning the same reference again changes nothing.
    ''' </summary>
    Public Property DatabaseRunBeingViewed As DatabaseRun
        Get
            Return m_currentSubRun
        End Get
        Set(value As DatabaseRun)
            If value Is m_currentSubRun Then Return
            m_currentSubRun = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this does not rebuild the grid by itself. The new base is used at the next
    ''' UpdateDisplayedReport and in the Excel header.
    ''' </summary>
    Public Property BaseRun As DatabaseRun
        Get
            Return m_BaseRun
        End Get
        Set(value As DatabaseRun)
            m_BaseRun = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the run to subtract from the viewed profile, or Nothing. Nothing comes back when
    ''' BaseRun is unset, or when it is a forecast with no profiles or no matching profile. A base
    ''' that is not a forecast is returned as is. For a forecast base, the code picks its only
    ''' profile, or, when there are several, the one whose CaseName equals the viewed profile's
    ''' CaseName.
    ''' </summary>
    Friend Function GetBaseSubRun() As DatabaseRun
        Dim PeerBaseSubRun As DatabaseRun = Nothing
        If BaseRun IsNot Nothing Then
            'Attempt to match this Base run (which may be a profile) to the corresponding base for the selected database run being viewed as the Head.
            'If we set /subtract a forecast to be the base run for comparisons then this run must have habe its profile imported and recalculated
            ' to cover the same historical dates as the other forecasts for our selected Head run being viewed. In this way the forecast run will
            'have a profile to match each historic desired.
            If BaseRun.RunType = DatabaseRun.RunTypes.Forecast Then
                Dim ProfileRuns As List(Of DatabaseRun) = BaseRun.GetProfileRuns()
                ' With several profiles, a CaseName match is required, and the result stays
                ' Nothing if none matches. Example: base profiles named A and B, with the viewed
                ' profile named B, gives B. This branch reads DatabaseRunBeingViewed, so that
                ' profile must be set before the call.
                If ProfileRuns.Count > 1 Then 'supposed to be at least one profile for each forecast run (usually includes history, or one profile runs into the past and one into the future.
                    For Each profileRun As DatabaseRun In ProfileRuns
                        'Lets assume a forecast name can't have the same name as a Profile (i.e. forecast can't end in either 'History' or 'Fcst') so we can look for profiles only.
                        If profileRun.CaseName = DatabaseRunBeingViewed.CaseName Then
                            PeerBaseSubRun = profileRun
                            Exit For
                        End If
                    Next
                ElseIf ProfileRuns.Count = 1 Then
                    ' A single profile is used without checking its CaseName against the viewed
                    ' profile.
                    PeerBaseSubRun = ProfileRuns(0)
                Else
                    PeerBaseSubRun = Nothing
                End If

            Else
                ' A non-forecast base is compared against whichever profile is being viewed,
                ' whatever its case name.
                PeerBaseSubRun = BaseRun
            End If
        End If


        Return PeerBaseSubRun
    End Function


    ''' <summary>
    ''' Builds one row per entry of EntityAndTypeNames for the viewed profile: UR to the end date,
    ''' cumulative at the start date, reserves, and maximum and minimum calendar-day rates in the
    ''' range. For ReservesDifference, each value is the head profile minus the base profile found
    ''' by GetBaseSubRun. Oil columns are added unless DisplayFluid is Gas, and gas columns unless
    ''' it is Oil.
    ''' </summary>
    Private Sub SetupReservesOrDifferenceForSelection()
        Dim BaseForecast As DatabaseRun = Nothing
        If ReportType = ReportTypes.ReservesDifference Then
            BaseForecast = GetBaseSubRun()
            ' A missing base is reported only in interactive use. The table is still built, and
            ' rows then carry no base subtraction because the base profile is never fetched.
            If BaseForecast Is Nothing AndAlso Not m_IsSavingToExcel Then
                Dim msg As String = "Unable to find forecast '" & DatabaseRunBeingViewed.CaseName & "' for Base Model."
                EvvezoTaskDialog.EvvezoMsgBox(msg, MsgBoxStyle.Information, "Evvezo FUTURES")
            End If
        End If

        ' A new table is created on each call; binding it at the end replaces whatever the grid
        ' showed before.
        Dim rpt As New System.Data.DataTable("Reserves")
        Dim i As Integer = 0
        Dim dr As System.Data.DataRow
        Dim col As System.Data.DataColumn
        Dim colType As System.Data.DataColumn
        Dim UnitLabliq, UnitLabCumliq, UnitLabReserveliq, UnitLabPeakOilRate, UnitLabMINOilRate As String
        Dim UnitLabGas, UnitLabCumGas, UnitLabReserveGas, UnitLabPeakGasRate, UnitLabMINGasRate As String
        ' Header text embeds the current start and end dates and unit labels, so a date or unit
        ' change produces new column names. The window title reflects the fluid choice.
        If ReportType = ReportTypes.ReservesForSelection Then
            UnitLabliq = "Oil UR to " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabCumliq = "Oil Cum Prod at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabReserveliq = "Oil Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabPeakOilRate = "Max. forecast oil rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqRate & " (calendar)]"
            UnitLabMINOilRate = "Min. forecast oil rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqRate & " (calendar)]"

            UnitLabGas = "Gas UR To " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabCumGas = "Cum Produced Gas at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabReserveGas = "Gas Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabPeakGasRate = "Max. forecast produced gas rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasRate_k & " (calendar)]"
            UnitLabMINGasRate = "Min. forecast produced gas rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasRate_k & " (calendar)]"

            Select Case DisplayFluid
                Case ReportViewer.DisplayFluids.Oil
                    Me.Text = "Oil reserves summary For: " & DatabaseRunBeingViewed.Name
                Case ReportViewer.DisplayFluids.Gas
                    Me.Text = "Gas reserves summary for: " & DatabaseRunBeingViewed.Name
                Case ReportViewer.DisplayFluids.Both
                    Me.Text = "Reserves summary for: " & DatabaseRunBeingViewed.Name
            End Select
        ElseIf ReportType = ReportTypes.ReservesDifference Then
            ' Same column layout as the selection report, with Δ labels. The title names both
            ' runs, leaving the Base part empty when no base was resolved.
            UnitLabliq = "Δ Oil UR to " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabCumliq = "Δ Oil Cum Prod at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabReserveliq = "Δ Oil Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabPeakOilRate = "Max. Δ oil rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqRate & " (calendar)]"
            UnitLabMINOilRate = "Min. Δ oil rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqRate & " (calendar)]"

            UnitLabGas = "Δ Gas UR to " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabCumGas = "Δ Cum Produced Gas at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabReserveGas = "Δ Gas Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabPeakGasRate = "Max. Δ produced gas rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasRate_k & " (calendar)]"
            UnitLabMINGasRate = "Min. Δ produced gas rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasRate_k & " (calendar)]"
            Me.Text = "Difference in Reserves: Δ = (Head - Base) where Head = " & DatabaseRunBeingViewed.Name & ", Base = " & If(BaseForecast IsNot Nothing, BaseForecast.Name, "")
        End If

        ' Column 0 is unique, so a duplicate entity name would make Rows.Add throw. The SortedList
        ' keys rule that out.
        col = New System.Data.DataColumn
        col.DataType = System.Type.GetType("System.String")
        col.ColumnName = "Entity Name"
        col.AutoIncrement = False
        col.Caption = "Entity Name"
        col.ReadOnly = False
        col.Unique = True
        rpt.Columns.Add(col)

        colType = New DataColumn
        colType.DataType = System.Type.GetType("System.String")
        colType.ColumnName = "Type"
        colType.AutoIncrement = False
        colType.Caption = "Type"
        colType.ReadOnly = False
        colType.Unique = False
        rpt.Columns.Add(colType)


        Dim dcliqUR As DataColumn
        Dim dcliqCumExtract As DataColumn
        Dim dcliqReserve As DataColumn
        Dim dcliqPeakRate As DataColumn
        Dim dcliqMINRate As DataColumn

        Dim dcgasUR As DataColumn
        Dim dcgasCumExtract As DataColumn
        Dim dcgasReserve As DataColumn
        Dim dcgasPeakRate As DataColumn
        Dim dcgasMINRate As DataColumn

        ' Oil columns are added first, at positions 2 to 6. Gas columns follow at 7 to 11 when
        ' Both is shown, or take 2 to 6 when Gas alone is shown. The formatting loop at the end
        ' depends on this order.
        If DisplayFluid <> DisplayFluids.Gas Then
            dcliqUR = New DataColumn
            dcliqUR.DataType = System.Type.GetType("System.Double")
            dcliqUR.ColumnName = UnitLabliq
            dcliqUR.AutoIncrement = False
            dcliqUR.Caption = UnitLabliq
            dcliqUR.ReadOnly = False
            dcliqUR.Unique = False
            rpt.Columns.Add(dcliqUR)


            dcliqCumExtract = New DataColumn
            dcliqCumExtract.DataType = System.Type.GetType("System.Double")
            dcliqCumExtract.ColumnName = UnitLabCumliq
            dcliqCumExtract.AutoIncrement = False
            dcliqCumExtract.Caption = UnitLabCumliq
            dcliqCumExtract.ReadOnly = False
            dcliqCumExtract.Unique = False
            rpt.Columns.Add(dcliqCumExtract)

            dcliqReserve = New DataColumn
            dcliqReserve.DataType = System.Type.GetType("System.Double")
            dcliqReserve.ColumnName = UnitLabReserveliq
            dcliqReserve.AutoIncrement = False
            dcliqReserve.Caption = UnitLabReserveliq
            dcliqReserve.ReadOnly = False
            dcliqReserve.Unique = False
            rpt.Columns.Add(dcliqReserve)

            dcliqPeakRate = New DataColumn
            dcliqPeakRate.DataType = System.Type.GetType("System.Double")
            dcliqPeakRate.ColumnName = UnitLabPeakOilRate
            dcliqPeakRate.AutoIncrement = False
            dcliqPeakRate.Caption = UnitLabPeakOilRate
            dcliqPeakRate.ReadOnly = False
            dcliqPeakRate.Unique = False
            rpt.Columns.Add(dcliqPeakRate)

            dcliqMINRate = New DataColumn
            dcliqMINRate.DataType = System.Type.GetType("System.Double")
            dcliqMINRate.ColumnName = UnitLabMINOilRate
            dcliqMINRate.AutoIncrement = False
            dcliqMINRate.Caption = UnitLabMINOilRate
            dcliqMINRate.ReadOnly = False
            dcliqMINRate.Unique = False
            rpt.Columns.Add(dcliqMINRate)
        End If

        If DisplayFluid <> DisplayFluids.Oil Then
            dcgasUR = New DataColumn
            dcgasUR.DataType = System.Type.GetType("System.Double")
            dcgasUR.ColumnName = UnitLabGas
            dcgasUR.AutoIncrement = False
            dcgasUR.Caption = UnitLabGas
            dcgasUR.ReadOnly = False
            dcgasUR.Unique = False
            rpt.Columns.Add(dcgasUR)

            dcgasCumExtract = New DataColumn
            dcgasCumExtract.DataType = System.Type.GetType("System.Double")
            dcgasCumExtract.ColumnName = UnitLabCumGas
            dcgasCumExtract.AutoIncrement = False
            dcgasCumExtract.Caption = UnitLabCumGas
            dcgasCumExtract.ReadOnly = False
            dcgasCumExtract.Unique = False
            rpt.Columns.Add(dcgasCumExtract)

            dcgasReserve = New DataColumn
            dcgasReserve.DataType = System.Type.GetType("System.Double")
            dcgasReserve.ColumnName = UnitLabReserveGas
            dcgasReserve.AutoIncrement = False
            dcgasReserve.Caption = UnitLabReserveGas
            dcgasReserve.ReadOnly = False
            dcgasReserve.Unique = False
            rpt.Columns.Add(dcgasReserve)

            dcgasPeakRate = New DataColumn
            dcgasPeakRate.DataType = System.Type.GetType("System.Double")
            dcgasPeakRate.ColumnName = UnitLabPeakGasRate
            dcgasPeakRate.AutoIncrement = False
            dcgasPeakRate.Caption = UnitLabPeakGasRate
            dcgasPeakRate.ReadOnly = False
            dcgasPeakRate.Unique = False
            rpt.Columns.Add(dcgasPeakRate)

            dcgasMINRate = New DataColumn
            dcgasMINRate.DataType = System.Type.GetType("System.Double")
            dcgasMINRate.ColumnName = UnitLabMINGasRate
            dcgasMINRate.AutoIncrement = False
            dcgasMINRate.Caption = UnitLabMINGasRate
            dcgasMINRate.ReadOnly = False
            dcgasMINRate.Unique = False
            rpt.Columns.Add(dcgasMINRate)

        End If
        For Each kvp As KeyValuePair(Of String, String) In EntityAndTypeNames
            dr = rpt.NewRow()
            dr.Item(col) = kvp.Key
            dr.Item(colType) = kvp.Value
            ' Profiles are looked up by entity name. A Nothing result or NoDataFound leaves the
            ' row with only name and type, and DBNull in every numeric column.
            Dim dbrofrun As DatabaseProductionProfile = FUTUREApplication.Instance.GetDatabaseProfile(DatabaseRunBeingViewed, kvp.Key, True)
            Dim basedbrofrun As DatabaseProductionProfile
            ' The base profile is fetched only for the difference report with a resolved base. For
            ' the selection report, the base branches below are never taken.
            If ReportType = ReportTypes.ReservesDifference And BaseForecast IsNot Nothing Then
                basedbrofrun = FUTUREApplication.Instance.GetDatabaseProfile(BaseForecast, kvp.Key, True)
            End If
            If dbrofrun IsNot Nothing AndAlso Not dbrofrun.NoDataFound Then

                Dim CumProduction As SetOfCumulativesOrRatesAsXYFns = dbrofrun.CumulativesAsXYfnsOfTime
                If DisplayFluid <> DisplayFluids.Gas Then

                    ' Cumulative oil is read off the profile's cumulative-versus-time function at
                    ' the OLE Automation date values of the two report dates.
                    Dim CumOil1 As Double = CumProduction.Oil.f(m_StartDate.ToOADate, False, True, Double.NaN)
                    Dim CumOil2 As Double = CumProduction.Oil.f(m_EndDate.ToOADate, False, True, Double.NaN)
                    Dim BaseCumOil1, BaseCumOil2 As Double
                    Dim MaxOilRate, MinOilRate As Double
                    ' Difference path: both cumulatives are reduced by the base's values at the
                    ' same dates. The rate extremes come from the head's oil rate compared against
                    ' the base's rate function over the range, not from differencing the two
                    ' maxima.
                    If basedbrofrun IsNot Nothing AndAlso Not basedbrofrun.NoDataFound Then

                        BaseCumOil1 = basedbrofrun.CumulativesAsXYfnsOfTime.Oil.f(m_StartDate.ToOADate, False, True, Double.NaN)
                        BaseCumOil2 = basedbrofrun.CumulativesAsXYfnsOfTime.Oil.f(m_EndDate.ToOADate, False, True, Double.NaN)

                        CumOil1 = CumOil1 - BaseCumOil1
                        CumOil2 = CumOil2 - BaseCumOil2
                        Dim BaseOilRate As xyFunction = basedbrofrun.RatesAsXYfnsOfTime.Oil

                        MaxOilRate = dbrofrun.Oil.MaxDifferenceInCalDayRateInDateRange(BaseOilRate, m_StartDate, m_EndDate)
                        MinOilRate = dbrofrun.Oil.MinDifferenceInCalDayRateInDateRange(BaseOilRate, m_StartDate, m_EndDate)
                    Else
                        ' No base: plain maximum and minimum calendar-day oil rates of the viewed
                        ' profile between the two dates.
                        MaxOilRate = dbrofrun.Oil.MaxCalDayRateInDateRange(m_StartDate, m_EndDate)
                        MinOilRate = dbrofrun.Oil.MinCalDayRateInDateRange(m_StartDate, m_EndDate)
                    End If
                    ' Volumes are converted from field units and multiplied by 1e-6. Reserves are
                    ' taken from the two stored cells, so for a difference they are ΔUR minus
                    ' Δcum. Example: head cums 3,000,000 and 5,000,000, base 2,000,000 and
                    ' 3,500,000: Δcum = 1.0, ΔUR = 1.5, Δreserves = 0.5.
                    dr.Item(dcliqCumExtract) = 0.000001 * ConvertUnit(CumOil1, PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, m_unitsLabel.Units)
                    dr.Item(dcliqUR) = 0.000001 * ConvertUnit(CumOil2, PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, m_unitsLabel.Units)
                    dr.Item(dcliqReserve) = CDbl(dr.Item(dcliqUR)) - CDbl(dr.Item(dcliqCumExtract))

                    ' Rates are unit-converted but not scaled by 1e-6.
                    dr.Item(dcliqPeakRate) = ConvertUnit(MaxOilRate, PhysicalQuantityList.ftLiquidRate, UnitsSystem.ftField, m_unitsLabel.Units)
                    dr.Item(dcliqMINRate) = ConvertUnit(MinOilRate, PhysicalQuantityList.ftLiquidRate, UnitsSystem.ftField, m_unitsLabel.Units)


                End If
                If DisplayFluid <> DisplayFluids.Oil Then
                    Dim CumGas1 As Double = CumProduction.ProducedGas.f(m_StartDate.ToOADate, False, True, Double.NaN)
                    Dim CumGas2 As Double = CumProduction.ProducedGas.f(m_EndDate.ToOADate, False, True, Double.NaN)

                    Dim BaseCumgas1, BaseCumgas2 As Double
                    Dim MaxgasRate, MingasRate As Double
                    If basedbrofrun IsNot Nothing AndAlso Not basedbrofrun.NoDataFound Then
                        BaseCumgas1 = basedbrofrun.CumulativesAsXYfnsOfTime.ProducedGas.f(m_StartDate.ToOADate, False, True, Double.NaN)
                        BaseCumgas2 = basedbrofrun.CumulativesAsXYfnsOfTime.ProducedGas.f(m_EndDate.ToOADate, False, True, Double.NaN)

                        CumGas1 = CumGas1 - BaseCumgas1
                        CumGas2 = CumGas2 - BaseCumgas2
                        Dim BaseGasRate As xyFunction = basedbrofrun.RatesAsXYfnsOfTime.ProducedGas

                        MaxgasRate = dbrofrun.ProdGas.MaxDifferenceInCalDayRateInDateRange(BaseGasRate, m_StartDate, m_EndDate)
                        MingasRate = dbrofrun.ProdGas.MinDifferenceInCalDayRateInDateRange(BaseGasRate, m_StartDate, m_EndDate)
                    Else
                        MaxgasRate = dbrofrun.ProdGas.MaxCalDayRateInDateRange(m_StartDate, m_EndDate)
                        MingasRate = dbrofrun.ProdGas.MinCalDayRateInDateRange(m_StartDate, m_EndDate)
                    End If
                    ' Metric gas gets an extra factor of 0.001 on top of ConvertUnit, for both
                    ' volumes and rates. Field units use 1.
                    Dim Factor As Double
                    If m_unitsLabel.IsMetric = True Then
                        Factor = 0.001
                    Else
                        Factor = 1.0
                    End If

                    ' Example in metric: a converted cumulative of 4,000,000,000 becomes 1e-6 ×
                    ' 0.001 × 4,000,000,000 = 4.
                    dr.Item(dcgasCumExtract) = 0.000001 * Factor * ConvertUnit(CumGas1, PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, m_unitsLabel.Units)
                    dr.Item(dcgasUR) = 0.000001 * Factor * ConvertUnit(CumGas2, PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, m_unitsLabel.Units)
                    dr.Item(dcgasReserve) = CDbl(dr.Item(dcgasUR)) - CDbl(dr.Item(dcgasCumExtract))

                    dr.Item(dcgasPeakRate) = Factor * ConvertUnit(MaxgasRate, PhysicalQuantityList.ftGasRate, UnitsSystem.ftField, m_unitsLabel.Units)
                    dr.Item(dcgasMINRate) = Factor * ConvertUnit(MingasRate, PhysicalQuantityList.ftGasRate, UnitsSystem.ftField, m_unitsLabel.Units)

                End If
            End If
            ' Every entity produces a row, including those without profile data, so the row count
            ' always equals the number of entities.
            rpt.Rows.Add(dr)

        Next
        ReportDataGridView.DataSource = rpt
        ' Positions 2 to 4 are volumes shown with six decimals, and 5 to 6 are rates shown with
        ' two. Column names change with dates, so columns are addressed by index.
        i = 2
        ' For each column name in the datatable
        Do While i <= 6

            Select Case i
                Case 2 To 4
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "N6"
                Case 5, 6
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "N2"
            End Select
            ReportDataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' With Both, the gas block sits five columns to the right of the oil block, so column
            ' i+5 copies column i's format.
            If DisplayFluid = ReportViewer.DisplayFluids.Both Then
                ReportDataGridView.Columns(i + 5).DefaultCellStyle.Format = ReportDataGridView.Columns(i).DefaultCellStyle.Format
                ReportDataGridView.Columns(i + 5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            End If
            i += 1
        Loop

    End Sub

    ''' <summary>
    ''' Lists each activity impact whose activity's impact start date lies within the report dates,
    ''' one row per impact, with nine calendar-day rates. Data comes from the in-memory forecast run
    ''' when GetForecastRunFromMemory finds one for the viewed profile's ID. Otherwise it comes from
    ''' the ActivityImpacts table. Both paths convert field-unit rates the same way, and the grid is
    ''' sorted by start date at the end.
    ''' </summary>
    Private Sub SetupImpacts()
        Dim rpt As New System.Data.DataTable("Impacts")
        Me.Text = "Initial impacts of activities in " & DatabaseRunBeingViewed.Name

        Dim colImpactNode As New System.Data.DataColumn
        colImpactNode.DataType = GetType(String)
        colImpactNode.ColumnName = "Node where impact measured"
        colImpactNode.Caption = colImpactNode.ColumnName
        rpt.Columns.Add(colImpactNode)

        Dim colActivity As New System.Data.DataColumn
        colActivity.DataType = GetType(String)
        colActivity.ColumnName = "Activity"
        colActivity.Caption = colActivity.ColumnName
        rpt.Columns.Add(colActivity)

        Dim colActivityType As New System.Data.DataColumn
        colActivityType.DataType = GetType(String)
        colActivityType.ColumnName = "Type"
        colActivityType.Caption = colActivityType.ColumnName
        rpt.Columns.Add(colActivityType)

        Dim colActedOn As New System.Data.DataColumn
        colActedOn.DataType = GetType(String)
        colActedOn.ColumnName = "Node/Well acted on"
        colActedOn.Caption = colActedOn.ColumnName
        rpt.Columns.Add(colActedOn)

        Dim colStartDate As New System.Data.DataColumn
        colStartDate.DataType = GetType(Date)
        colStartDate.ColumnName = "Start Date"
        colStartDate.Caption = colStartDate.ColumnName
        rpt.Columns.Add(colStartDate)

        Dim colEndDate As New System.Data.DataColumn
        colEndDate.DataType = GetType(Date)
        colEndDate.ColumnName = "End Date"
        colEndDate.Caption = colEndDate.ColumnName
        rpt.Columns.Add(colEndDate)

        Dim colIncluded As New System.Data.DataColumn
        colIncluded.DataType = GetType(Boolean)
        colIncluded.ColumnName = "Included in Forecast"
        colIncluded.Caption = colIncluded.ColumnName
        rpt.Columns.Add(colIncluded)

        ' Columns 0 to 6 are text, dates and the included flag. Columns 7 to 15 are the nine rates
        ' in this order, and the formatting loop below addresses them by those positions.
        Dim colOilRate As New System.Data.DataColumn
        colOilRate.DataType = GetType(Double)
        colOilRate.ColumnName = "Oil Calendar Day Rate (" & m_unitsLabel.LiqRate & ")"
        colOilRate.Caption = colOilRate.ColumnName
        rpt.Columns.Add(colOilRate)

        Dim colTotalGasRate As New System.Data.DataColumn
        colTotalGasRate.DataType = GetType(Double)
        colTotalGasRate.ColumnName = "Total Gas Calendar Day Rate (" & m_unitsLabel.GasRate_k & ")"
        colTotalGasRate.Caption = colTotalGasRate.ColumnName
        rpt.Columns.Add(colTotalGasRate)

        Dim colWaterRate As New System.Data.DataColumn
        colWaterRate.DataType = GetType(Double)
        colWaterRate.ColumnName = "Water Calendar Day Rate (" & m_unitsLabel.LiqRate & ")"
        colWaterRate.Caption = colWaterRate.ColumnName
        rpt.Columns.Add(colWaterRate)

        Dim colProdGasRate As New System.Data.DataColumn
        colProdGasRate.DataType = GetType(Double)
        colProdGasRate.ColumnName = "Produced Gas Calendar Day Rate (" & m_unitsLabel.GasRate_k & ")"
        colProdGasRate.Caption = colProdGasRate.ColumnName
        rpt.Columns.Add(colProdGasRate)

        Dim colLiftGasRate As New System.Data.DataColumn
        colLiftGasRate.DataType = GetType(Double)
        colLiftGasRate.ColumnName = "Lift Gas Calendar Day Rate (" & m_unitsLabel.GasRate_k & ")"
        colLiftGasRate.Caption = colLiftGasRate.ColumnName
        rpt.Columns.Add(colLiftGasRate)

        Dim colCondensate As New System.Data.DataColumn
        colCondensate.DataType = GetType(Double)
        colCondensate.ColumnName = "Condensate Calendar Day Rate (" & m_unitsLabel.LiqRate & ")"
        colCondensate.Caption = colCondensate.ColumnName
        rpt.Columns.Add(colCondensate)

        Dim colSolutionGasRate As New System.Data.DataColumn
        colSolutionGasRate.DataType = GetType(Double)
        colSolutionGasRate.ColumnName = "Solution Gas Calendar Day Rate (" & m_unitsLabel.GasRate_k & ")"
        colSolutionGasRate.Caption = colSolutionGasRate.ColumnName
        rpt.Columns.Add(colSolutionGasRate)

        Dim colInjectionGasRate As New System.Data.DataColumn
        colInjectionGasRate.DataType = GetType(Double)
        colInjectionGasRate.ColumnName = "Injection Gas Calendar Day Rate (" & m_unitsLabel.GasRate_k & ")"
        colInjectionGasRate.Caption = colInjectionGasRate.ColumnName
        rpt.Columns.Add(colInjectionGasRate)

        Dim colInjectionWaterRate As New System.Data.DataColumn
        colInjectionWaterRate.DataType = GetType(Double)
        colInjectionWaterRate.ColumnName = "Injection Water Calendar Day Rate (" & m_unitsLabel.LiqRate & ")"
        colInjectionWaterRate.Caption = colInjectionWaterRate.ColumnName
        rpt.Columns.Add(colInjectionWaterRate)

        ' The local UnitsSystem is the conversion target, metric or field, chosen from the units
        ' label. Gas rates in metric are also multiplied by 0.001, as in the reserves reports.
        Dim UnitsSystem As FUTURES.Core.UnitsSystem
        Dim GasRateConversionFactor As Double
        If m_unitsLabel.IsMetric = True Then
            UnitsSystem = Core.UnitsSystem.ftMetric
            GasRateConversionFactor = 0.001
        Else
            UnitsSystem = Core.UnitsSystem.ftField
            GasRateConversionFactor = 1.0
        End If

        ' In-memory path: walks every activity of the forecast run and every impact it recorded.
        Dim run As ForecastRun = FUTUREApplication.Instance.GetForecastRunFromMemory(DatabaseRunBeingViewed.ID)
        If run IsNot Nothing Then
            For Each Act As Activity In run.GetActivities
                For Each impact As DoubleFluidSet In Act.Impacts
                    ' The date test uses the activity's ImpactStartDate and is inclusive at both
                    ' ends. An activity outside the range contributes none of its impacts.
                    If Act.ForecastProperties.ImpactStartDate >= m_StartDate And Act.ForecastProperties.ImpactStartDate <= m_EndDate Then
                        Dim ImpactNode As Node
                        ' Each impact's Tag is cast to the Node where the impact was measured, and
                        ' that node's name fills the first column.
                        ImpactNode = CType(impact.Tag, Node)
                        Dim dr As System.Data.DataRow = rpt.NewRow()
                        dr.Item(colImpactNode) = ImpactNode.Name
                        dr.Item(colActivity) = Act.Name
                        ' The Type column shows the runtime class name of the activity.
                        dr.Item(colActivityType) = Act.GetType.Name
                        dr.Item(colActedOn) = Act.EntityActedOn.Name
                        dr.Item(colStartDate) = Act.ForecastProperties.ImpactStartDate

                        ' Only Curb activities have a termination date. End Date stays DBNull for
                        ' all other activity types.
                        If TypeOf Act Is Curb Then
                            dr.Item(colEndDate) = CType(Act.ForecastProperties, CurbProperties).TerminationDate
                        End If

                        dr.Item(colIncluded) = Act.IsIncludedInForecast

                        ' Liquid rates (oil, water, condensate, injection water) are
                        ' unit-converted only. The gas rates below also take
                        ' GasRateConversionFactor.
                        dr.Item(colOilRate) = ConvertUnit(impact.Oil, PhysicalQuantityList.ftLiquidRate, Core.UnitsSystem.ftField, UnitsSystem)
                        dr.Item(colTotalGasRate) = GasRateConversionFactor * ConvertUnit(impact.TotalGas, PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                        dr.Item(colWaterRate) = ConvertUnit(impact.Water, PhysicalQuantityList.ftLiquidRate, Core.UnitsSystem.ftField, UnitsSystem)
                        dr.Item(colProdGasRate) = GasRateConversionFactor * ConvertUnit(impact.ProducedGas, PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                        dr.Item(colLiftGasRate) = GasRateConversionFactor * ConvertUnit(impact.LiftGas, PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                        dr.Item(colCondensate) = ConvertUnit(impact.Condensate, PhysicalQuantityList.ftLiquidRate, Core.UnitsSystem.ftField, UnitsSystem)
                        dr.Item(colSolutionGasRate) = GasRateConversionFactor * ConvertUnit(impact.SolutionGas, PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                        dr.Item(colInjectionGasRate) = GasRateConversionFactor * ConvertUnit(impact.InjectionGas, PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                        dr.Item(colInjectionWaterRate) = ConvertUnit(impact.InjectionWater, PhysicalQuantityList.ftLiquidRate, Core.UnitsSystem.ftField, UnitsSystem)
                        rpt.Rows.Add(dr)
                    End If
                Next
            Next
        Else

            ' Database path: the run ID goes inside a quoted literal with single quotes doubled,
            ' and the dates come from the database's own SQL date formatting. Rows arrive ordered
            ' by start date, then measuring node.
            Dim query As String = "SELECT " & _
                        "Name AS Activity, " & _
                        "ActivityType AS Type, " & _
                        "NodeOrWellActedOn, " & _
                        "NodeWhereImpactMeasured , " & _
                        "StartDate, " & _
                        "EndDate, " & _
                        "IncludedInForecast, " & _
                        "OilPerCalendarDay, " & _
                        "TotalGasPerCalendarDay," & _
                        "WaterPerCalendarDay, " & _
                        "ProducedGasPerCalendarDay, " & _
                        "LiftGasPerCalendarDay ," & _
                        "CondensatePerCalendarDay, " & _
                        "SolutionGasPerCalendarDay, " & _
                        "InjectionGasPerCalendarDay, " & _
                        "InjectionWaterPerCalendarDay  " & _
                        "FROM ActivityImpacts  " & _
                        "WHERE (Run='" & Replace(DatabaseRunBeingViewed.ID, "'", "''") & "' AND StartDate >= " & reservesStartDateForSQL & " AND StartDate <= " & reservesEndDateForSQL & " ) ORDER BY StartDate, NodeWhereImpactMeasured"
            Dim dt As Data.DataTable
            dt = DatabaseRunBeingViewed.Database.OpenDataTable(query, Nothing)
            Dim dr As Data.DataRow
            ' Copies each record into the report table by name, applying the same unit conversions
            ' as the in-memory path. End Date and IncludedInForecast are copied as stored.
            For Each RowRecord As Data.DataRow In dt.Rows
                dr = rpt.NewRow()
                dr.Item(colImpactNode) = RowRecord.Item("NodeWhereImpactMeasured")
                dr.Item(colActivity) = RowRecord.Item("Activity")
                dr.Item(colActivityType) = RowRecord.Item("Type")
                dr.Item(colActedOn) = RowRecord.Item("NodeOrWellActedOn")
                dr.Item(colStartDate) = RowRecord.Item("StartDate")
                dr.Item(colEndDate) = RowRecord.Item("EndDate")
                dr.Item(colIncluded) = RowRecord.Item("IncludedInForecast")
                dr.Item(colOilRate) = ConvertUnit(CDbl(RowRecord.Item("OilPerCalendarDay")), PhysicalQuantityList.ftLiquidRate, Core.UnitsSystem.ftField, UnitsSystem)
                dr.Item(colTotalGasRate) = GasRateConversionFactor * ConvertUnit(CDbl(RowRecord.Item("TotalGasPerCalendarDay")), PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                dr.Item(colWaterRate) = ConvertUnit(CDbl(RowRecord.Item("WaterPerCalendarDay")), PhysicalQuantityList.ftLiquidRate, Core.UnitsSystem.ftField, UnitsSystem)
                dr.Item(colProdGasRate) = GasRateConversionFactor * ConvertUnit(CDbl(RowRecord.Item("ProducedGasPerCalendarDay")), PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                dr.Item(colLiftGasRate) = GasRateConversionFactor * ConvertUnit(CDbl(RowRecord.Item("LiftGasPerCalendarDay")), PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                dr.Item(colCondensate) = ConvertUnit(CDbl(RowRecord.Item("CondensatePerCalendarDay")), PhysicalQuantityList.ftLiquidRate, Core.UnitsSystem.ftField, UnitsSystem)
                dr.Item(colSolutionGasRate) = GasRateConversionFactor * ConvertUnit(CDbl(RowRecord.Item("SolutionGasPerCalendarDay")), PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                dr.Item(colInjectionGasRate) = GasRateConversionFactor * ConvertUnit(CDbl(RowRecord.Item("InjectionGasPerCalendarDay")), PhysicalQuantityList.ftGasRate, Core.UnitsSystem.ftField, UnitsSystem)
                dr.Item(colInjectionWaterRate) = ConvertUnit(CDbl(RowRecord.Item("InjectionWaterPerCalendarDay")), PhysicalQuantityList.ftLiquidRate, Core.UnitsSystem.ftField, UnitsSystem)
                rpt.Rows.Add(dr)
            Next
        End If


        ' The node and activity columns stay frozen while scrolling. The rate columns at 7 to 15
        ' are right-aligned with two decimals.
        ReportDataGridView.DataSource = rpt
        ReportDataGridView.Columns(0).Frozen = True
        ReportDataGridView.Columns(1).Frozen = True
        For i As Integer = 7 To 15
            ReportDataGridView.Columns(i).DefaultCellStyle.Format = "N2"
            ReportDataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Next
        'Sort the grid by date
        ReportDataGridView.Sort(ReportDataGridView.Columns("Start Date"), System.ComponentModel.ListSortDirection.Ascending)

    End Sub

    ''' <summary>
    ''' Lists payments of the viewed profile between the report dates by binding the query result
    ''' directly to the grid. No unit conversion is applied.
    ''' </summary>
    Private Sub SetupPayments()
        Dim query As String
        Dim dt As System.Data.DataTable

        Me.Text = "Payments made in " & DatabaseRunBeingViewed.Name
        Dim sDBstartDate, sDBendDate As String

        ' Dates are formatted by the database object for its SQL dialect. Both ends of the range
        ' are inclusive in the WHERE clause.
        sDBstartDate = DatabaseRunBeingViewed.Database.FormatDateForSQL(m_StartDate)
        sDBendDate = DatabaseRunBeingViewed.Database.FormatDateForSQL(m_EndDate)

        ' The select order fixes the grid columns: DatePoint 0, Entity 1, CashFlow 2, Payment 3,
        ' Amount 4, CurrencyUnit 5. The formatting below depends on Amount being at index 4.
        query = "SELECT " & _
                    "DatePoint, " & _
                    "EntityName AS Entity, " & _
                    "CashFlow, " & _
                    "PaymentName AS Payment, " & _
                    "CashAmount AS Amount, " & _
                    "CurrencyUnit  FROM PaymentsMade " & _
                    "WHERE (Run='" & Replace(DatabaseRunBeingViewed.ID, "'", "''") & "' AND DatePoint" & ">=" & sDBstartDate & " AND DatePoint" & "<=" & sDBendDate & ") ORDER BY DatePoint, EntityName, CashFlow, PaymentName"

        dt = DatabaseRunBeingViewed.Database.OpenDataTable(query, Nothing)
        ' Only the date column is frozen, and only Amount is formatted, as N2 right-aligned.
        ReportDataGridView.DataSource = dt
        ReportDataGridView.Columns(0).Frozen = True
        Dim style As System.Windows.Forms.DataGridViewCellStyle
        style = ReportDataGridView.Columns(4).DefaultCellStyle
        style.Format = "N2"
        style.Alignment = DataGridViewContentAlignment.MiddleRight

    End Sub
    ''' <summary>
    ''' Builds one row per field with in-place volume, UR to the end date, cumulative at the start
    ''' date, reserves, peak rate and recovery factor, for oil or gas. Fields and in-place totals
    ''' come from GUIReservoirs. Production comes from each field's profile, with a historical
    ''' cumulative as fallback.
    ''' </summary>
    Private Sub SetupByField()
        Dim rpt As New System.Data.DataTable("Reserves")
        Dim i As Integer
        Dim dr As System.Data.DataRow
        Dim col As New System.Data.DataColumn
        ' Indexes 0 to 6 hold Field, in-place volume, UR, cumulative, reserves, peak rate and
        ' recovery factor. The label strings built below also serve as column keys when filling
        ' each row.
        Dim ColNames() As String = New String(6) {}
        Dim ColTypes() As Type = New Type(6) {}
        Dim UserSelectedGasUnits As String
        Dim UnitLabUR, UnitLabCum, UnitLabRes, UnitLabPkRate, UnitLabRF As String
        ColNames(0) = "Field"

        ColTypes(0) = System.Type.GetType("System.String")

        If DisplayFluid = DisplayFluids.Oil Then
            UserSelectedGasUnits = "STOIIP [" & m_unitsLabel.LiqVolume & "]"
            UnitLabUR = "Oil UR to " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabCum = "Oil Cum Prod at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabRes = "Oil Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabPkRate = "Peak forecast oil rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqRate & "]"
            UnitLabRF = "Oil Recovery Factor [fraction]"
            ColNames(1) = UserSelectedGasUnits
            ColNames(2) = UnitLabUR
            ColNames(3) = UnitLabCum
            ColNames(4) = UnitLabRes
            ColNames(5) = UnitLabPkRate
            ColNames(6) = UnitLabRF
            ColTypes(1) = System.Type.GetType("System.Double")
            ColTypes(2) = System.Type.GetType("System.Double")
            ColTypes(3) = System.Type.GetType("System.Double")
            ColTypes(4) = System.Type.GetType("System.Double")
            ColTypes(5) = System.Type.GetType("System.Double")
            ColTypes(6) = System.Type.GetType("System.Double")
            Me.Text = "Oil reserves summary for: " & DatabaseRunBeingViewed.Name
        Else
            UserSelectedGasUnits = "GIIP [" & m_unitsLabel.GasVolume & "]"
            UnitLabUR = "Gas UR to " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabCum = "Cum Produced Gas at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabRes = "Gas Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabPkRate = "Peak forecast produced gas rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasRate_k & "]"
            UnitLabRF = "Gas Recovery Factor [fraction]"
            ColNames(1) = UserSelectedGasUnits
            ColNames(2) = UnitLabUR
            ColNames(3) = UnitLabCum
            ColNames(4) = UnitLabRes
            ColNames(5) = UnitLabPkRate
            ColNames(6) = UnitLabRF
            ColTypes(1) = System.Type.GetType("System.Double")
            ColTypes(2) = System.Type.GetType("System.Double")
            ColTypes(3) = System.Type.GetType("System.Double")
            ColTypes(4) = System.Type.GetType("System.Double")
            ColTypes(5) = System.Type.GetType("System.Double")
            ColTypes(6) = System.Type.GetType("System.Double")
            Me.Text = "Gas reserves summary for: " & DatabaseRunBeingViewed.Name
        End If

        ' Creates the seven columns in array order. Only the Field column is unique.
        i = 0
        Do While i <= 6
            col = New System.Data.DataColumn
            col.DataType = ColTypes(i)
            col.ColumnName = ColNames(i)
            col.AutoIncrement = False
            col.Caption = ColNames(i)
            col.ReadOnly = False

            If i = 0 Then col.Unique = True Else col.Unique = False
            rpt.Columns.Add(col)
            i += 1
        Loop

        Dim rs As Core.FutureRecordSet
        Dim query As String
        ' With a DataRunID, in-place volume is ScenRes.CurrentOil or CurrentGas summed per field,
        ' where each reservoir's field is the HCField it has in the TopRunID rows. Without a
        ' DataRunID, each field gets 0, which later forces a recovery factor of 0.
        If DatabaseRunBeingViewed.DataRunID <> "" Then
            If DisplayFluid = DisplayFluids.Oil Then
                query = "SELECT ModelRes.HCField, Sum(ScenRes.CurrentOil) AS FluidsInPlace " &
                        "FROM GUIReservoirs as ScenRes INNER JOIN GUIReservoirs as ModelRes ON ModelRes.Reservoir = ScenRes.Reservoir " &
                        "WHERE ScenRes.Run='" & Replace(DatabaseRunBeingViewed.DataRunID, "'", "''") & "'  AND ModelRes.Run =  '" & Replace(DatabaseRunBeingViewed.TopRunID, "'", "''") &
                        "' GROUP BY ModelRes.HCField ORDER BY ModelRes.HCField"
            Else
                query = "SELECT ModelRes.HCField, Sum(ScenRes.CurrentGas) AS FluidsInPlace " &
                        "FROM GUIReservoirs as ScenRes INNER JOIN GUIReservoirs as ModelRes ON ModelRes.Reservoir = ScenRes.Reservoir " &
                        "WHERE ScenRes.Run='" & Replace(DatabaseRunBeingViewed.DataRunID, "'", "''") & "'  AND ModelRes.Run =  '" & Replace(DatabaseRunBeingViewed.TopRunID, "'", "''") &
                        "' GROUP BY ModelRes.HCField ORDER BY ModelRes.HCField"
            End If
        Else
            query = "SELECT DISTINCT HCField, 0 AS FluidsInPlace FROM GUIReservoirs WHERE Run =  '" & Replace(DatabaseRunBeingViewed.TopRunID, "'", "''") & "' ORDER BY HCField"
        End If
        rs = DatabaseRunBeingViewed.Database.OpenReadOnlyRecordSet(query)
        i = 0
        ' Moves to the first record only when the set is non-empty and the cursor is before it. An
        ' empty set skips the loop.
        If Not rs.EOF And rs.BOF Then rs.MoveFirst()
        Dim colValue As Double
        ' The historical run used for fields that have no forecast profile.
        Dim HistoricSpectre As DatabaseRun = DatabaseRunBeingViewed.HistoricalSpectre
        Do While Not rs.EOF

            dr = rpt.NewRow()
            ' A null field name becomes an empty string: reservoirs in no field, whose row is left out.
            Dim fieldName As String = RemoveDBNullsFromString(rs.Fields("HCField").Value, "")
            If fieldName = "" Then rs.MoveNext() : Continue Do
            dr.Item("Field") = fieldName
            colValue = RemoveDBNulls(rs.Fields("FluidsInPlace").Value, 0.0)
            dr.Item(UserSelectedGasUnits) = colValue
            ' With profile data, UR and cumulative are read from the cumulative curve at the end
            ' and start dates and scaled by 1e-6. The peak rate is the maximum calendar-day rate
            ' in the range, unscaled.
            Dim pf As DatabaseProductionProfile = FUTUREApplication.Instance.GetDatabaseProfile(DatabaseRunBeingViewed, fieldName, True)
            If pf IsNot Nothing AndAlso Not pf.NoDataFound Then
                With pf.CumulativesAsXYfnsOfTime
                    If DisplayFluid = DisplayFluids.Oil Then
                        dr.Item(UnitLabUR) = .Oil.f(m_EndDate.ToOADate(), False, True, Double.NaN) * 0.000001
                        dr.Item(UnitLabCum) = .Oil.f(m_StartDate.ToOADate(), False, True, Double.NaN) * 0.000001
                        dr.Item(UnitLabPkRate) = pf.Oil.MaxCalDayRateInDateRange(m_StartDate, m_EndDate)
                    Else
                        dr.Item(UnitLabUR) = .ProducedGas.f(m_EndDate.ToOADate(), False, True, Double.NaN) * 0.000001
                        dr.Item(UnitLabCum) = .ProducedGas.f(m_StartDate.ToOADate(), False, True, Double.NaN) * 0.000001
                        dr.Item(UnitLabPkRate) = pf.ProdGas.MaxCalDayRateInDateRange(m_StartDate, m_EndDate)
                    End If
                End With
            Else
                ' Without profile data, a profile is built from the historical run over the
                ' field's WellMembership wells. Only its cumulative is used, evaluated at the
                ' viewed run's StartDate rather than at the picker date, and it is 0 when that
                ' profile has no data.
                Dim BasePJ As New DatabaseProductionProfile(HistoricSpectre, DatabaseRunBeingViewed.WellMembership(RemoveDBNullsFromString(rs.Fields("HCField").Value, "")))
                If BasePJ.NoDataFound Then
                    dr.Item(UnitLabCum) = 0.0
                Else
                    Dim y As Double
                    y = DatabaseRunBeingViewed.StartDate.ToOADate
                    With BasePJ.CumulativesAsXYfnsOfTime
                        If DisplayFluid = DisplayFluids.Oil Then
                            dr.Item(UnitLabCum) = .Oil.f(y, False, True, Double.NaN) / 1000000
                        Else
                            dr.Item(UnitLabCum) = .ProducedGas.f(y, False, True, Double.NaN) / 1000000
                        End If
                    End With


                End If
                ' UR is set equal to the cumulative, so reserves come out as 0, and the peak rate
                ' is 0 for such fields.
                dr.Item(UnitLabUR) = dr.Item(UnitLabCum)
                dr.Item(UnitLabPkRate) = 0.0

            End If
            ' The recovery factor is UR divided by in-place volume, computed before any metric
            ' conversion. A zero or negative in-place volume gives 0. Example: UR 12 with in-place
            ' 48 gives 0.25, shown as 25.00% by the P2 format.
            If colValue > 0 Then dr.Item(UnitLabRF) = CDbl(dr.Item(UnitLabUR)) / colValue Else dr.Item(UnitLabRF) = 0.0
            ' Metric conversion applies to in-place, UR, cumulative and peak rate. Gas values get
            ' the extra 0.001. The recovery factor is a ratio and is left as is.
            If m_unitsLabel.IsMetric = True Then
                If DisplayFluid = DisplayFluids.Oil Then
                    dr.Item(UserSelectedGasUnits) = ConvertUnit(CDbl(dr.Item(UserSelectedGasUnits)), PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabUR) = ConvertUnit(CDbl(dr.Item(UnitLabUR)), PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabCum) = ConvertUnit(CDbl(dr.Item(UnitLabCum)), PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabPkRate) = ConvertUnit(CDbl(dr.Item(UnitLabPkRate)), PhysicalQuantityList.ftLiquidRate, UnitsSystem.ftField, UnitsSystem.ftMetric)
                Else
                    dr.Item(UserSelectedGasUnits) = 0.001 * ConvertUnit(CDbl(dr.Item(UserSelectedGasUnits)), PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabUR) = 0.001 * ConvertUnit(CDbl(dr.Item(UnitLabUR)), PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabCum) = 0.001 * ConvertUnit(CDbl(dr.Item(UnitLabCum)), PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabPkRate) = 0.001 * ConvertUnit(CDbl(dr.Item(UnitLabPkRate)), PhysicalQuantityList.ftGasRate, UnitsSystem.ftField, UnitsSystem.ftMetric)
                End If
            End If

            ' Reserves are computed after conversion from the converted cells, so they stay in the
            ' displayed units.
            dr.Item(UnitLabRes) = CDbl(dr.Item(UnitLabUR)) - CDbl(dr.Item(UnitLabCum))


            rpt.Rows.Add(dr)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        ReportDataGridView.DataSource = rpt
        ReportDataGridView.Columns(0).Frozen = True
        ' Columns 1 to 4 are volumes (N6), 5 is the peak rate (N0), and 6 is the recovery factor
        ' as a percentage (P2).
        For i = 1 To 6
            Select Case i
                Case 1 To 4
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "N6"
                Case 5
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "N0"
                Case 6
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "P2"
            End Select
            ReportDataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next

    End Sub

    ''' <summary>
    ''' Start date of the report range in the viewed database's SQL date format, used by the
    ''' activity impacts query.
    ''' </summary>
    Private ReadOnly Property reservesStartDateForSQL As String
        Get
            Return DatabaseRunBeingViewed.Database.FormatDateForSQL(m_StartDate)
        End Get
    End Property

    ''' <summary>
    ''' End date of the report range in the same SQL format.
    ''' </summary>
    Private ReadOnly Property reservesEndDateForSQL As String
        Get
            Return DatabaseRunBeingViewed.Database.FormatDateForSQL(m_EndDate)
        End Get
    End Property

    ''' <summary>
    ''' Builds one row per reservoir with the same columns as the field report plus a fraction
    ''' column. For oil, that column is the condensate produced between the report dates divided by
    ''' the reserves. For gas, it is the solution gas divided by the reserves. In-place volumes come
    ''' from GUIReservoirs, and production from each reservoir's profile, with the same historical
    ''' fallback as the field report.
    ''' </summary>
    Private Sub SetupByReservoir()
        Dim rs As System.Data.DataTable
        Dim query As String
        Dim rpt As New System.Data.DataTable("Reserves")
        Dim i As Integer
        Dim dr As System.Data.DataRow
        Dim col As New System.Data.DataColumn
        Dim ColNames() As String = New String(7) {}
        Dim ColTypes() As Type = New Type(7) {}
        Dim UserSelectedGasUnits As String
        Dim UnitLabUR, UnitLabCum, UnitLabRes, UnitLabPkRate, UnitLabRF, UnitLabSF As String
        ColNames(0) = "Reservoir"

        ColTypes(0) = System.Type.GetType("System.String")
        If DisplayFluid = DisplayFluids.Oil Then
            UserSelectedGasUnits = "STOIIP [" & m_unitsLabel.LiqVolume & "]"
            UnitLabUR = "Oil UR to " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabCum = "Oil Cum Prod at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabRes = "Oil Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabPkRate = "Peak forecast oil rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqRate & "]"
            UnitLabRF = "Oil Recovery Factor"
            UnitLabSF = "Reserves Condensate Fraction"
            ColNames(1) = UserSelectedGasUnits
            ColNames(2) = UnitLabUR
            ColNames(3) = UnitLabCum
            ColNames(4) = UnitLabRes
            ColNames(5) = UnitLabPkRate
            ColNames(6) = UnitLabRF
            ColNames(7) = UnitLabSF
            ColTypes(1) = System.Type.GetType("System.Double")
            ColTypes(2) = System.Type.GetType("System.Double")
            ColTypes(3) = System.Type.GetType("System.Double")
            ColTypes(4) = System.Type.GetType("System.Double")
            ColTypes(5) = System.Type.GetType("System.Double")
            ColTypes(6) = System.Type.GetType("System.Double")
            ColTypes(7) = System.Type.GetType("System.Double")
            Me.Text = "Oil reserves summary for: " & DatabaseRunBeingViewed.Name
        Else
            UserSelectedGasUnits = "GIIP [" & m_unitsLabel.GasVolume & "]"
            UnitLabUR = "Gas UR to " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabCum = "Cum Produced Gas at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabRes = "Gas Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabPkRate = "Peak forecast produced gas rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasRate_k & "]"
            UnitLabRF = "Gas Recovery Factor"
            UnitLabSF = "Reserves Solution Gas Fraction"
            ColNames(1) = UserSelectedGasUnits
            ColNames(2) = UnitLabUR
            ColNames(3) = UnitLabCum
            ColNames(4) = UnitLabRes
            ColNames(5) = UnitLabPkRate
            ColNames(6) = UnitLabRF
            ColNames(7) = UnitLabSF
            ColTypes(1) = System.Type.GetType("System.Double")
            ColTypes(2) = System.Type.GetType("System.Double")
            ColTypes(3) = System.Type.GetType("System.Double")
            ColTypes(4) = System.Type.GetType("System.Double")
            ColTypes(5) = System.Type.GetType("System.Double")
            ColTypes(6) = System.Type.GetType("System.Double")
            ColTypes(7) = System.Type.GetType("System.Double")
            Me.Text = "Gas reserves summary for: " & DatabaseRunBeingViewed.Name
        End If
        i = 0
        Do While i <= 7
            col = New System.Data.DataColumn
            col.DataType = ColTypes(i)
            col.ColumnName = ColNames(i)
            col.AutoIncrement = False
            col.Caption = ColNames(i)
            col.ReadOnly = False

            If i = 0 Then col.Unique = True Else col.Unique = False
            rpt.Columns.Add(col)
            i += 1
        Loop
        ' With a DataRunID, in-place is the reservoir's CurrentOil or CurrentGas for that run.
        ' Otherwise reservoirs are listed from TopRunID with an in-place volume of 0.
        If DatabaseRunBeingViewed.DataRunID <> "" Then
            If DisplayFluid = DisplayFluids.Oil Then
                query = "SELECT GUIReservoirs.Reservoir As Reservoir,GUIReservoirs.CurrentOil As FluidsInPlace FROM GUIReservoirs WHERE GUIReservoirs.Run = '" & Replace(DatabaseRunBeingViewed.DataRunID, "'", "''") & "' ORDER BY Reservoir"
            Else
                query = "SELECT GUIReservoirs.Reservoir As Reservoir,GUIReservoirs.CurrentGas As FluidsInPlace FROM GUIReservoirs WHERE GUIReservoirs.Run = '" & Replace(DatabaseRunBeingViewed.DataRunID, "'", "''") & "' ORDER BY Reservoir"
            End If
        Else
            query = "SELECT GUIReservoirs.Reservoir As Reservoir,0 As FluidsInPlace FROM GUIReservoirs WHERE GUIReservoirs.Run = '" & Replace(DatabaseRunBeingViewed.TopRunID, "'", "''") & "' ORDER BY Reservoir"

        End If

        rs = DatabaseRunBeingViewed.Database.OpenDataTable(query, Nothing)
        i = 0
        Dim colValue As Double
        ' Historical run used to build a fallback profile for reservoirs without forecast data.
        Dim initialRun As DatabaseRun = DatabaseRunBeingViewed.HistoricalSpectre
        For Each RowRecord As System.Data.DataRow In rs.Rows
            dr = rpt.NewRow()
            Dim reservoirname As String = CStr(RowRecord.Item("Reservoir"))
            dr.Item("Reservoir") = reservoirname
            colValue = RemoveDBNulls(RowRecord.Item("FluidsInPlace"), 0.0)
            dr.Item(UserSelectedGasUnits) = colValue

            ' The reservoir name is both the row key (unique column) and the lookup key for its
            ' profile.
            Dim reservoirProfile As DatabaseProductionProfile = FUTUREApplication.Instance.GetDatabaseProfile(DatabaseRunBeingViewed, reservoirname, True)

            Dim colCondensate As Double
            If reservoirProfile IsNot Nothing AndAlso Not reservoirProfile.NoDataFound Then
                With reservoirProfile.CumulativesAsXYfnsOfTime
                    If DisplayFluid = DisplayFluids.Oil Then
                        dr.Item(UnitLabUR) = .Oil.f(m_EndDate.ToOADate(), False, True, Double.NaN) * 0.000001
                        dr.Item(UnitLabCum) = .Oil.f(m_StartDate.ToOADate(), False, True, Double.NaN) * 0.000001
                        dr.Item(UnitLabPkRate) = reservoirProfile.Oil.MaxCalDayRateInDateRange(m_StartDate, m_EndDate)

                        ' colCondensate is the rise in cumulative condensate from start date to
                        ' end date, scaled by 1e-6 like the volumes. In the gas branch it holds
                        ' the same difference for solution gas.
                        colCondensate = (.Condensate.f(m_EndDate.ToOADate(), False, True, Double.NaN) - .Condensate.f(m_StartDate.ToOADate(), False, True, Double.NaN)) * 0.000001
                    Else
                        dr.Item(UnitLabUR) = .ProducedGas.f(m_EndDate.ToOADate(), False, True, Double.NaN) * 0.000001
                        dr.Item(UnitLabCum) = .ProducedGas.f(m_StartDate.ToOADate(), False, True, Double.NaN) * 0.000001
                        dr.Item(UnitLabPkRate) = reservoirProfile.ProdGas.MaxCalDayRateInDateRange(m_StartDate, m_EndDate)

                        colCondensate = (.SolutionGas.f(m_EndDate.ToOADate(), False, True, Double.NaN) - .SolutionGas.f(m_StartDate.ToOADate(), False, True, Double.NaN)) * 0.000001
                    End If
                End With
            Else
                ' No forecast data: cumulative comes from the historical profile of the
                ' reservoir's wells at the viewed run's StartDate, or is 0 when that profile has
                ' no data. UR then equals cumulative, and peak rate and fraction are zeroed.
                Dim BasePJ As New DatabaseProductionProfile(initialRun, DatabaseRunBeingViewed.WellMembership(CStr(RowRecord.Item("Reservoir"))))
                If BasePJ.NoDataFound Then
                    dr.Item(UnitLabCum) = 0.0
                Else
                    Dim y As Double
                    y = DatabaseRunBeingViewed.StartDate.ToOADate
                    With BasePJ.CumulativesAsXYfnsOfTime
                        If DisplayFluid = DisplayFluids.Oil Then
                            dr.Item(UnitLabCum) = .Oil.f(y, False, True, Double.NaN) * 0.000001
                        Else
                            dr.Item(UnitLabCum) = .ProducedGas.f(y, False, True, Double.NaN) * 0.000001
                        End If
                    End With
                End If
                dr.Item(UnitLabUR) = dr.Item(UnitLabCum)
                dr.Item(UnitLabPkRate) = 0.0
                colCondensate = 0.0

            End If
            ' Guarantees a number in the cumulative cell before the CDbl calls below.
            If (IsDBNull(dr.Item(UnitLabCum))) Then
                dr.Item(UnitLabCum) = 0
            End If
            ' A zero UR is replaced by the cumulative, so reserves become 0 rather than negative.
            If CDbl(dr.Item(UnitLabUR)) = 0 Then
                dr.Item(UnitLabUR) = dr.Item(UnitLabCum)
            End If
            ' Despite its name, colSolutionGas holds reserves (UR minus cumulative) in the display
            ' scale and is the denominator of the fraction. Example: UR 10, cumulative 6 and
            ' condensate rise 0.8 give reserves 4 and a fraction of 0.2, shown as 20.00%.
            Dim colSolutionGas As Double = CDbl(dr.Item(UnitLabUR)) - CDbl(dr.Item(UnitLabCum))

            If colSolutionGas > 0 Then
                dr.Item(UnitLabSF) = colCondensate / colSolutionGas
            Else
                dr.Item(UnitLabSF) = 0.0
            End If


            ' Recovery factor as in the field report: UR over in-place, computed before metric
            ' conversion, or 0 when in-place is not positive.
            If colValue > 0 Then dr.Item(UnitLabRF) = CDbl(dr.Item(UnitLabUR)) / colValue Else dr.Item(UnitLabRF) = 0.0

            If m_unitsLabel.IsMetric = True Then
                If DisplayFluid = DisplayFluids.Oil Then
                    dr.Item(UserSelectedGasUnits) = ConvertUnit(CDbl(dr.Item(UserSelectedGasUnits)), PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabUR) = ConvertUnit(CDbl(dr.Item(UnitLabUR)), PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabCum) = ConvertUnit(CDbl(dr.Item(UnitLabCum)), PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabPkRate) = ConvertUnit(CDbl(dr.Item(UnitLabPkRate)), PhysicalQuantityList.ftLiquidRate, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    ' The reserves value is a local, not a cell, so it is converted here alongside
                    ' the row cells and written at the end.
                    colSolutionGas = ConvertUnit(colSolutionGas, PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                Else
                    dr.Item(UserSelectedGasUnits) = 0.001 * ConvertUnit(CDbl(dr.Item(UserSelectedGasUnits)), PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabUR) = 0.001 * ConvertUnit(CDbl(dr.Item(UnitLabUR)), PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabCum) = 0.001 * ConvertUnit(CDbl(dr.Item(UnitLabCum)), PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabPkRate) = 0.001 * ConvertUnit(CDbl(dr.Item(UnitLabPkRate)), PhysicalQuantityList.ftGasRate, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    colSolutionGas = 0.001 * ConvertUnit(colSolutionGas, PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                End If
            End If
            ' Reserves are written from the converted local rather than recomputed from the cells.
            dr.Item(UnitLabRes) = colSolutionGas

            rpt.Rows.Add(dr)
        Next
        ReportDataGridView.DataSource = rpt
        ReportDataGridView.Columns(0).Frozen = True
        ' Columns 1 to 4 are volumes (N6), 5 is the peak rate (N0), and 6 and 7 are fractions
        ' shown as percentages (P2).
        For i = 1 To 7
            Select Case i
                Case 1 To 4
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "N6"
                Case 5
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "N0"
                Case 6, 7
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "P2"
            End Select
            ReportDataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Next

    End Sub
    ''' <summary>
    ''' Builds one row per well of the top run with its reservoir, UR to the end date, cumulative at
    ''' the start date, reserves and peak calendar-day rate. Wells without a profile fall back to
    ''' the cumulative at prediction start stored in GUIWells.
    ''' </summary>
    Private Sub SetupByWell()
        Dim rs As System.Data.DataTable
        Dim query As String
        Dim rpt As New System.Data.DataTable("Reserves")
        Dim i As Integer
        Dim dr As System.Data.DataRow
        Dim dR2 As System.Data.DataRow
        Dim col As New System.Data.DataColumn
        Dim ColNames() As String = New String(5) {}
        Dim ColTypes() As Type = New Type(5) {}
        Dim UserSelectedGasUnits As String
        Dim UnitLabCum, UnitLabRes, UnitLabPkRate As String
        ColNames(0) = "Well"

        ColTypes(0) = System.Type.GetType("System.String")
        ColNames(1) = "Reservoir"

        ColTypes(1) = System.Type.GetType("System.String")
        If DisplayFluid = DisplayFluids.Oil Then
            ' In this routine UserSelectedGasUnits names the UR column. Columns are Well,
            ' Reservoir, UR, cumulative, reserves and peak rate at indexes 0 to 5.
            UserSelectedGasUnits = "Oil UR to " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabCum = "Oil Cum Prod at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabRes = "Oil Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqVolume & "]"
            UnitLabPkRate = "Peak forecast oil rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.LiqRate & " (calendar)]"
            ColNames(2) = UserSelectedGasUnits
            ColNames(3) = UnitLabCum
            ColNames(4) = UnitLabRes
            ColNames(5) = UnitLabPkRate
            ColTypes(2) = System.Type.GetType("System.Double")
            ColTypes(3) = System.Type.GetType("System.Double")
            ColTypes(4) = System.Type.GetType("System.Double")
            ColTypes(5) = System.Type.GetType("System.Double")
            Me.Text = "Oil reserves summary for: " & DatabaseRunBeingViewed.Name
        Else
            UserSelectedGasUnits = "Gas UR to " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabCum = "Cum Produced Gas at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabRes = "Gas Reserves at " & m_StartDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasVolume & "]"
            UnitLabPkRate = "Peak forecast produced gas rate between " & m_StartDate.ToFUTUREStoredDateFormat & " and " & m_EndDate.ToFUTUREStoredDateFormat & " [" & m_unitsLabel.GasRate_k & " (calendar)]"
            ColNames(2) = UserSelectedGasUnits
            ColNames(3) = UnitLabCum
            ColNames(4) = UnitLabRes
            ColNames(5) = UnitLabPkRate
            ColTypes(2) = System.Type.GetType("System.Double")
            ColTypes(3) = System.Type.GetType("System.Double")
            ColTypes(4) = System.Type.GetType("System.Double")
            ColTypes(5) = System.Type.GetType("System.Double")
            Me.Text = "Gas reserves summary for: " & DatabaseRunBeingViewed.Name
        End If
        i = 0
        Do While i <= 5
            col = New System.Data.DataColumn
            col.DataType = ColTypes(i)
            col.ColumnName = ColNames(i)
            col.AutoIncrement = False
            col.Caption = ColNames(i)
            col.ReadOnly = False

            If i = 0 Then col.Unique = True Else col.Unique = False
            rpt.Columns.Add(col)
            i += 1
        Loop
        ' The stored cumulative at prediction start is divided by 1,000,000 in SQL to match the
        ' 1e-6 scaling of profile values. For gas, lift gas is subtracted first. Example:
        ' 5,000,000 gas with 1,000,000 lift gives 4.
        If DisplayFluid = DisplayFluids.Oil Then
            query = "SELECT GUIWells.Well, GUIWells.Reservoir , GUIWells.CumOilAtPredictionStart/1000000 AS  CumProdAtStart   FROM GUIWells  WHERE GUIWells.Run = '" & Replace(DatabaseRunBeingViewed.TopRunID, "'", "''") & "'  ORDER BY Well"
        Else
            query = "SELECT Well, Reservoir , (CumGasAtPredictionStart-CumLiftGasAtPredictionStart)/1000000 AS  CumProdAtStart   FROM GUIWells  WHERE GUIWells.Run = '" & Replace(DatabaseRunBeingViewed.TopRunID, "'", "''") & "'  ORDER BY Well"
        End If
        rs = DatabaseRunBeingViewed.Database.OpenDataTable(query, Nothing)


        ' Rows are read by index. The Well column is unique, so a repeated well name in the query
        ' result would make Rows.Add throw.
        For i = 0 To rs.Rows.Count - 1
            dR2 = rs.Rows(i)
            dr = rpt.NewRow()
            Dim wellName As String = CStr(dR2.Item("Well"))
            dr.Item("Well") = wellName
            dr.Item("Reservoir") = dR2.Item("Reservoir")
            Dim pf As DatabaseProductionProfile = FUTUREApplication.Instance.GetDatabaseProfile(DatabaseRunBeingViewed, wellName, True)
            ' Without a profile, the row takes the stored cumulative for both cumulative and UR
            ' (reserves 0) and a peak rate of 0. A null stored value becomes 0.
            If pf Is Nothing OrElse pf.NoDataFound Then
                dr.Item(UnitLabCum) = RemoveDBNulls(dR2.Item("CumProdAtStart"), 0.0)
                dr.Item(UserSelectedGasUnits) = dr.Item(UnitLabCum)
                dr.Item(UnitLabPkRate) = 0.0
            ElseIf DisplayFluid = DisplayFluids.Oil Then
                dr.Item(UnitLabCum) = 0.000001 * pf.CumulativesAsXYfnsOfTime.Oil.f(m_StartDate.ToOADate, False, True, Double.NaN)
                dr.Item(UserSelectedGasUnits) = 0.000001 * pf.CumulativesAsXYfnsOfTime.Oil.f(m_EndDate.ToOADate, False, True, Double.NaN)
                dr.Item(UnitLabPkRate) = pf.Oil.MaxCalDayRateInDateRange(m_StartDate, m_EndDate)
            Else
                dr.Item(UnitLabCum) = 0.000001 * pf.CumulativesAsXYfnsOfTime.ProducedGas.f(m_StartDate.ToOADate, False, True, Double.NaN)
                dr.Item(UserSelectedGasUnits) = 0.000001 * pf.CumulativesAsXYfnsOfTime.ProducedGas.f(m_EndDate.ToOADate, False, True, Double.NaN)
                dr.Item(UnitLabPkRate) = pf.ProdGas.MaxCalDayRateInDateRange(m_StartDate, m_EndDate)
            End If

            ' Metric conversion mirrors the reservoir and field reports, with the extra 0.001 for
            ' gas.
            If m_unitsLabel.IsMetric = True Then
                If DisplayFluid = DisplayFluids.Oil Then
                    dr.Item(UserSelectedGasUnits) = ConvertUnit(CDbl(dr.Item(UserSelectedGasUnits)), PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabCum) = ConvertUnit(CDbl(dr.Item(UnitLabCum)), PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabPkRate) = ConvertUnit(CDbl(dr.Item(UnitLabPkRate)), PhysicalQuantityList.ftLiquidRate, UnitsSystem.ftField, UnitsSystem.ftMetric)
                Else
                    dr.Item(UserSelectedGasUnits) = 0.001 * ConvertUnit(CDbl(dr.Item(UserSelectedGasUnits)), PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabCum) = 0.001 * ConvertUnit(CDbl(dr.Item(UnitLabCum)), PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric)
                    dr.Item(UnitLabPkRate) = 0.001 * ConvertUnit(CDbl(dr.Item(UnitLabPkRate)), PhysicalQuantityList.ftGasRate, UnitsSystem.ftField, UnitsSystem.ftMetric)
                End If
            End If
            ' Reserves are UR minus cumulative, taken from the converted cells.
            Dim result As Double = CDbl(dr.Item(UserSelectedGasUnits)) - CDbl(dr.Item(UnitLabCum))
            dr.Item(UnitLabRes) = result
            rpt.Rows.Add(dr)
        Next
        rs.Dispose()
        ReportDataGridView.DataSource = rpt
        ReportDataGridView.Columns(0).Frozen = True
        ReportDataGridView.Columns(1).Frozen = True
        ' Volumes at 2 to 4 get N6, and the peak rate at 5 gets N0. The two name columns stay
        ' frozen.
        For i = 2 To 5
            Select Case i
                Case 2 To 4 'UserSelectedGasUnits, UnitLabCum, UnitLabRes
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "N6"
                Case 5 'UnitLabPkRate
                    ReportDataGridView.Columns(i).DefaultCellStyle.Format = "N0"
            End Select

            ReportDataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Next

    End Sub

    ''' <summary>
    ''' Refreshes the menu before it opens. Copy is enabled only when cells are selected, and the
    ''' check marks show the current report type and fluid. With Both, neither fluid item is
    ''' checked. For Payments, the report and fluid items are hidden.
    ''' </summary>
    Private Sub ReservesViewerContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ReservesViewerContextMenuStrip.Opening
        Try
            If ReportDataGridView.SelectedVisibleCells.Count = 0 Then
                CopyToolStripMenuItem.Enabled = False
            Else
                CopyToolStripMenuItem.Enabled = True
            End If
            ByFieldToolStripMenuItem.Checked = False
            ByReservoirToolStripMenuItem.Checked = False
            ByWellToolStripMenuItem.Checked = False
            Select Case ReportType
                Case ReportTypes.ByField
                    ByFieldToolStripMenuItem.Checked = True
                Case ReportTypes.ByReservoir
                    ByReservoirToolStripMenuItem.Checked = True
                Case ReportTypes.ByWell
                    ByWellToolStripMenuItem.Checked = True
                Case ReportTypes.Payments
                    ByFieldToolStripMenuItem.Visible = False
                    ByReservoirToolStripMenuItem.Visible = False
                    ByWellToolStripMenuItem.Visible = False
                    OilReservesToolStripMenuItem.Visible = False
                    GasReservesToolStripMenuItem.Visible = False

            End Select

            OilReservesToolStripMenuItem.Checked = False
            GasReservesToolStripMenuItem.Checked = False
            Select Case DisplayFluid
                Case DisplayFluids.Oil
                    OilReservesToolStripMenuItem.Checked = True
                Case DisplayFluids.Gas
                    GasReservesToolStripMenuItem.Checked = True
            End Select

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected cells in the grid's clipboard format. Errors go through the common GUI
    ''' error handler.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            ReportDataGridView.CopySelectedCellsToClipboard(Nothing)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the controls for DataRunToView without building a report. It fills the combo box
    ''' with the run's profile runs (or only those with reported impacts, for ActivityImpacts) and
    ''' bounds both pickers to the first profile's StartDate and EndDate. The start picker is set to
    ''' the earliest date and the end picker to the latest. When there are no profiles, it shows a
    ''' warning whose text depends on the report type. The wait cursor is restored in the Finally
    ''' block.
    ''' </summary>
    Public Sub New(ByVal DataRunToView As DatabaseRun, ByVal FluidToDisplay As ReportViewer.DisplayFluids, ByVal TypeOfReport As ReportTypes)
        MyBase.New()
        Dim TempCursor As System.Windows.Forms.Cursor

        Try
            ' Set before any control is filled, so the change events raised below return early.
            m_initializing = True
            TempCursor = System.Windows.Forms.Cursors.WaitCursor
            SetMicePointers(TempCursor)
            'This call is required by the Windows Form Designer.
            InitializeComponent()
            FormTools.ApplyOSFont(Me)
            SplitContainer1.Panel2MinSize = 190
            m_dbRun = DataRunToView
            DisplayFluid = FluidToDisplay
            ReportType = TypeOfReport

            ' These report types have no oil/gas or by-entity choice, so those menu items are
            ' hidden.
            If ReportType = ReportTypes.ActivityImpacts Or ReportType = ReportTypes.Payments Or ReportType = ReportTypes.ReservesForSelection Or ReportType = ReportTypes.ReservesDifference Then
                OilReservesToolStripMenuItem.Visible = False
                GasReservesToolStripMenuItem.Visible = False
                ByWellToolStripMenuItem.Visible = False
                ByReservoirToolStripMenuItem.Visible = False
                ByFieldToolStripMenuItem.Visible = False


            End If
            SubRunComboBox.Items.Clear()
            ' The combo box must be filled before IsDataPresent, the date bounds or the selection
            ' can be used.
            AddSubRunsToComboBox(m_dbRun)
            If SubRunComboBox.Items.Count > 0 Then
                SubRunComboBox.SelectedIndex = 0
                DatabaseRunBeingViewed = CType(SubRunComboBox.SelectedItem(), DatabaseRun)
            End If

            ' The selector is enabled only when there is more than one profile to choose from.
            If SubRunComboBox.Items.Count > 1 Then
                SubRunComboBox.Enabled = True
            Else
                SubRunComboBox.Enabled = False
            End If
            If SubRunComboBox.Items.Count > 0 Then
                Dim FirstDatabaseRun As DatabaseRun = CType(SubRunComboBox.SelectedItem(), DatabaseRun)
                DatabaseRunBeingViewed = FirstDatabaseRun
                ' Picker bounds come only from the first profile. Other profiles are later shown
                ' within the same range.
                With StartDateTimePicker
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = FUTUREApplication.Instance.StoredDateFormat
                    .MinDate = DatabaseRunBeingViewed.StartDate
                    .MaxDate = DatabaseRunBeingViewed.EndDate
                    .Value = .MinDate
                End With
                With EndDateTimePicker
                    .Format = DateTimePickerFormat.Custom
                    .CustomFormat = FUTUREApplication.Instance.StoredDateFormat
                    .MinDate = DatabaseRunBeingViewed.StartDate
                    .MaxDate = DatabaseRunBeingViewed.EndDate
                    .Value = .MaxDate
                End With
                ' Clearing the backing field makes the next UpdateDisplayedReport treat the
                ' selected profile as new. m_initializing is cleared only on this path.
                m_currentSubRun = Nothing
                m_initializing = False
            Else
                ' The message depends on the report type and names the parent run.
                Dim msg As String
                If ReportType = ReportTypes.ActivityImpacts Then
                    msg = "'" & m_dbRun.Name & "' - Activity Impacts " & "have not been found. Check that the option 'Report initial impact of activities' " & "has been selected for all relevant forecasts (Main Menu > Forecasts > Add/Edit Forecasts)"
                ElseIf ReportType = ReportTypes.Payments Then
                    msg = "'" & m_dbRun.Name & "'" & " - " & "No payment data found."
                Else
                    msg = "'" & m_dbRun.Name & "'" & " - forecasts have not been calculated or are " & "still being written to the database."
                End If
                EvvezoTaskDialog.EvvezoMessageBox.Show(msg, caption:="Data Not Found", button:=MessageBoxButtons.OK, icon:=MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            TempCursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(TempCursor)
        End Try
    End Sub

    ''' <summary>
    ''' True when at least one profile run was found, which is also the condition for the
    ''' constructor having enabled the report events.
    ''' </summary>
    Public ReadOnly Property IsDataPresent As Boolean
        Get
            Return SubRunComboBox.Items.Count > 0
        End Get
    End Property


    ''' <summary>
    ''' Sizes columns to content when the control is first shown, but only if profiles exist.
    ''' </summary>
    Private Sub ReservesViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            If SubRunComboBox.Items.Count > 0 Then
                ReportDataGridView.AutoResizeColumns()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' ActivityImpacts lists only the profile runs that reported impacts. Every other report type
    ''' lists all profile runs of the given run.
    ''' </summary>
    Private Sub AddSubRunsToComboBox(dbRunToAdd As DatabaseRun)
        Dim ProductionProfiles As List(Of DatabaseRun)
        If ReportType = ReportTypes.ActivityImpacts Then
            ProductionProfiles = dbRunToAdd.GetProfileRunsWithImpactsReported
        Else
            ProductionProfiles = dbRunToAdd.GetProfileRuns
        End If
        For Each pr As DatabaseRun In ProductionProfiles
            SubRunComboBox.Items.Add(pr)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the report for the newly selected profile, except during construction.
    ''' SaveReportToExcel relies on this handler running whenever it changes the selection.
    ''' </summary>
    Private Sub SubRunComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubRunComboBox.SelectedIndexChanged
        If m_initializing = True Then Exit Sub
        Dim TempCursor As System.Windows.Forms.Cursor
        Try
            TempCursor = System.Windows.Forms.Cursors.WaitCursor
            SetMicePointers(TempCursor)
            UpdateDisplayedReport()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            TempCursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(TempCursor)
        End Try
    End Sub

    ''' <summary>
    ''' Changing the unit system does not rebuild the grid. Headers and values change at the next
    ''' UpdateDisplayedReport.
    ''' </summary>
    Friend Property IsMetric As Boolean
        Get
            Return m_unitsLabel.IsMetric
        End Get
        Set(value As Boolean)
            m_unitsLabel.IsMetric = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the grid for the selected profile. It updates DatabaseRunBeingViewed and, for
    ''' reports other than the selection and difference ones, the unit system. It then writes the
    ''' description, copies the picker dates into m_StartDate and m_EndDate, and calls the Setup
    ''' routine for ReportType. Nothing happens when no profile is selected.
    ''' </summary>
    Friend Sub UpdateDisplayedReport()
        Dim cdr As DatabaseRun
        cdr = CType(SubRunComboBox.SelectedItem(), DatabaseRun)

        If Not cdr Is DatabaseRunBeingViewed Then
            DatabaseRunBeingViewed = cdr
            ' The selection and difference reports keep whatever IsMetric was set from outside.
            ' The other reports adopt the viewed run's own unit labels.
            If ReportType <> ReportTypes.ReservesDifference And ReportType <> ReportTypes.ReservesForSelection Then
                IsMetric = DatabaseRunBeingViewed.UnitLabels.IsMetric
            End If
        End If
        If DatabaseRunBeingViewed IsNot Nothing Then
            Dim baseRun As DatabaseRun = GetBaseSubRun()
            ' The difference description names both head and base. Otherwise the description shows
            ' the viewed profile and the parent run's description, if it has one.
            If ReportType = ReportTypes.ReservesDifference And baseRun IsNot Nothing Then
                DescriptionTextBox.Text = "Δ = (Head) - (Base)" & vbCrLf & vbCrLf & "Head Forecast = " & DatabaseRunBeingViewed.LongName & vbCrLf & vbCrLf & "Base Forecast = " & baseRun.LongName
            Else
                Dim NewDescriptionText As String = "Forecast = " & DatabaseRunBeingViewed.LongName
                If Not String.IsNullOrWhiteSpace(m_dbRun.Description) Then
                    NewDescriptionText = NewDescriptionText & (vbCrLf & vbCrLf) & m_dbRun.Description
                End If
                DescriptionTextBox.Text = NewDescriptionText
            End If

            ' The dates must be copied before dispatch, because every Setup routine reads
            ' m_StartDate and m_EndDate rather than the pickers.
            m_StartDate = StartDateTimePicker.Value
            m_EndDate = EndDateTimePicker.Value
            If ReportType = ReportTypes.Payments Then
                SetupPayments()
            ElseIf ReportType = ReportTypes.ByWell Then
                SetupByWell()
            ElseIf ReportType = ReportTypes.ByReservoir Then
                SetupByReservoir()
            ElseIf ReportType = ReportTypes.ByField Then

                SetupByField()
            ElseIf ReportType = ReportTypes.ActivityImpacts Then
                SetupImpacts()
            ElseIf ReportType = ReportTypes.ReservesDifference Or ReportType = ReportTypes.ReservesForSelection Then
                SetupReservesOrDifferenceForSelection()
            Else
                Throw New NotImplementedException("Unexpected error. Please contact Evvezo - tel 555 0100 or email support@vendor.example. ")
            End If
            ' Columns are resized after every rebuild, because header text changes with dates and
            ' units.
            ReportDataGridView.AutoResizeColumns()

        End If


    End Sub

    ''' <summary>
    ''' Handles all five menu items. A click changes DisplayFluid or ReportType only when it differs
    ''' from the current value, and the report is rebuilt only then. The cursor is reset in Finally
    ''' whether or not anything changed.
    ''' </summary>
    Private Sub UpdateFluidOrReport(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles OilReservesToolStripMenuItem.Click,
    GasReservesToolStripMenuItem.Click,
    ByWellToolStripMenuItem.Click,
    ByReservoirToolStripMenuItem.Click,
    ByFieldToolStripMenuItem.Click
        Try
            Dim changed As Boolean = False
            If (sender Is OilReservesToolStripMenuItem AndAlso DisplayFluid <> DisplayFluids.Oil) Then
                DisplayFluid = DisplayFluids.Oil
                changed = True
            ElseIf (sender Is GasReservesToolStripMenuItem AndAlso DisplayFluid <> DisplayFluids.Gas) Then
                DisplayFluid = DisplayFluids.Gas
                changed = True
            ElseIf sender Is ByFieldToolStripMenuItem AndAlso ReportType <> ReportTypes.ByField Then
                ReportType = ReportTypes.ByField
                changed = True
            ElseIf sender Is ByReservoirToolStripMenuItem AndAlso ReportType <> ReportTypes.ByReservoir Then
                ReportType = ReportTypes.ByReservoir
                changed = True
            ElseIf sender Is ByWellToolStripMenuItem AndAlso ReportType <> ReportTypes.ByWell Then
                ReportType = ReportTypes.ByWell
                changed = True
            End If

            If changed Then
                Dim TempCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.WaitCursor
                SetMicePointers(TempCursor)
                UpdateDisplayedReport()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Dim TempCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(TempCursor)
        End Try
    End Sub

    Private Sub DateTimePickers_ValueChanged(sender As Object, e As EventArgs) Handles StartDateTimePicker.ValueChanged, EndDateTimePicker.ValueChanged
        Try
            ' Ignores changes during construction and while a calendar is open. CloseUp handles
            ' the latter once the calendar closes.
            If m_initializing Or IsShowingDateDropDownCalendar Then Exit Sub
            ' Skips the rebuild when both pickers still match the dates of the last report.
            If m_StartDate = StartDateTimePicker.Value And m_EndDate = EndDateTimePicker.Value Then Exit Sub
            Dim TempCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.WaitCursor
            SetMicePointers(TempCursor)
            UpdateDisplayedReport()
            TempCursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(TempCursor)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the calendar as open, so per-click value changes wait for CloseUp.
    ''' </summary>
    Private Sub DateTimePickers_DropDown(sender As Object, e As EventArgs) Handles StartDateTimePicker.DropDown, EndDateTimePicker.DropDown
        Try
            'In RunParametersControl, the value-change event is 'blocked' while the drop-down is not closed. i.e. IsShowingDateDropDownCalendar = True
            ' Here, we'll do the opposite
            IsShowingDateDropDownCalendar = True

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the open-calendar flag and rebuilds once if either date differs from the dates of the
    ''' last report.
    ''' </summary>
    Private Sub DateTimePickers_CloseUp(sender As Object, e As EventArgs) Handles StartDateTimePicker.CloseUp, EndDateTimePicker.CloseUp
        Try
            IsShowingDateDropDownCalendar = False
            If m_StartDate = StartDateTimePicker.Value And m_EndDate = EndDateTimePicker.Value Then Exit Sub
            Dim TempCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.WaitCursor
            SetMicePointers(TempCursor)
            UpdateDisplayedReport()
            TempCursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(TempCursor)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Asks for a workbook path in one of five formats, remembers its directory as the default
    ''' export directory, and writes the report with SaveReportToExcel under a wait cursor.
    ''' OverwritePrompt is off, and an existing path is handed on to the workbook helper.
    ''' </summary>
    Private Sub ExportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportButton.Click
        Try

            Dim saveExcelDialog As New SaveFileDialog
            Dim excelFileName As String

            saveExcelDialog.Title = "Save As"
            saveExcelDialog.Filter = "Excel Workbook (*.xlsx)|*.xlsx|Excel Macro-Enabled Workbook (*.xlsm)" & _
                "|*.xlsm|Excel 97-2003 Workbook (*.xls)|*.xls|CSV (Comma delimited) (*.csv)|*.csv|" & _
                "Unicode Text (*.txt)|*.txt"

            saveExcelDialog.AddExtension = True
            saveExcelDialog.OverwritePrompt = False
            If saveExcelDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                excelFileName = saveExcelDialog.FileName
                FUTUREApplication.Instance.ExportDirectory = ftDirectory(excelFileName) 'set the default directory for future exports
                Dim TempCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.WaitCursor
                SetMicePointers(TempCursor)
                SaveReportToExcel(excelFileName)
                TempCursor = System.Windows.Forms.Cursors.Default
                SetMicePointers(TempCursor)
            End If
            saveExcelDialog = Nothing
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a header block (report name, database address, model, ID, calculation and export
    ''' times, report dates) and then every profile's table stacked under one column-header row.
    ''' Column A holds each row's profile case name. Each profile's table is produced by selecting
    ''' it in the combo box, which rebuilds the grid. The original selection is restored afterwards.
    ''' The flag is cleared whether the export succeeds or fails, and any error is rethrown.
    ''' </summary>
    Friend Sub SaveReportToExcel(ByVal excelFileName As String)
        Try
            m_IsSavingToExcel = True
            Dim ExcelWorksheetName As String
            If ReportType = ReportTypes.Payments Then
                ExcelWorksheetName = "FUTURE_Payments_Report"
            ElseIf ReportType = ReportTypes.ByWell Then
                ExcelWorksheetName = "FUTURE_Well_Reserves"
            ElseIf ReportType = ReportTypes.ByReservoir Then
                ExcelWorksheetName = "FUTURE_Reservoir_Reserves"
            ElseIf ReportType = ReportTypes.ByField Then
                ExcelWorksheetName = "FUTURE_Field_Reserves"
            ElseIf ReportType = ReportTypes.ActivityImpacts Then
                ExcelWorksheetName = "FUTURE_Activity_Impacts"
            ElseIf ReportType = ReportTypes.ReservesForSelection Then
                ExcelWorksheetName = "FUTURE_Reserves"
            ElseIf ReportType = ReportTypes.ReservesDifference Then
                ExcelWorksheetName = "FUTURE_Reserves_Difference"
            Else
                Throw New NotImplementedException("Functionality not available for Report Type " & ReportType.ToString & ". Please contact Evvezo - tel 555 0100 or email support@vendor.example. ")
            End If

            ' The worksheet name depends on the report type, and the helper either finds that
            ' sheet in the workbook or creates it.
            Dim ExcelWorkbook As IWorkbook = ADONETUtilities.GetOrCreateSpreadsheetGearWorkbookForWriting(excelFileName)
            Dim ExcelWorksheet As IWorksheet = ADONETUtilities.FindOrCreateExcelSheetSSG(ExcelWorkbook, ExcelWorksheetName, True)
            ' Remembers the current profile, so the grid can be returned to it after the loop
            ' changes the selection.
            Dim returnToReservesDataGridViewSelectedIndex As DatabaseRun = CType(SubRunComboBox.SelectedItem(), DatabaseRun)
            ExcelWorksheet.Range("A1:A1").Value = "Evvezo_" & ExcelWorksheetName
            ExcelWorksheet.Range("A2:A2").Value = "Database = '" & m_dbRun.Database.Address & "'"
            ' For a difference report with a base, the model line names both runs.
            If ReportType = ReportTypes.ReservesDifference And BaseRun IsNot Nothing Then
                ExcelWorksheet.Range("A3:A3").Value = "Difference = '" & m_dbRun.LongName & "' - '" & BaseRun.LongName & "'"
            Else
                ExcelWorksheet.Range("A3:A3").Value = "Model = '" & m_dbRun.LongName & "'"
            End If

            ExcelWorksheet.Range("A4:A4").Value = "Model ID = " & m_dbRun.ID

            ExcelWorksheet.Range("A5:A5").Value = "Date/Time calculated"
            ExcelWorksheet.Range("B5:B5").Value = m_dbRun.DateLastModified
            ExcelWorksheet.Range("A6:A6").Value = "Date/Time exported to Excel"
            ExcelWorksheet.Range("B6:B6").Value = Now()
            ExcelWorksheet.Range("B5:B6").NumberFormat = "yyyy-mm-dd hh:mm"
            ExcelWorksheet.Range("A7:A7").Value = "REPORT START DATE"
            ExcelWorksheet.Range("B7:B7").Value = m_StartDate
            ExcelWorksheet.Range("A8:A8").Value = "REPORT END DATE"
            ExcelWorksheet.Range("B8:B8").Value = m_EndDate
            ExcelWorksheet.Range("B7:B8").NumberFormat = "yyyy-mm-dd"

            ' Starts the loop at the first profile. If the selection was elsewhere, this fires
            ' SelectedIndexChanged and rebuilds the grid before the table is read.
            SubRunComboBox.SelectedIndex = 0

            Dim sr As DatabaseRun = CType(SubRunComboBox.SelectedItem(), DatabaseRun)
            Dim ThisDataTable As System.Data.DataTable = CType(ReportDataGridView.DataSource, System.Data.DataTable)
            Dim ThisArray As Object(,)
            ' The array built with True supplies the column header row. It is written at
            ' zero-based row 10 from column 1, and lastDataCol is the column count, so the headers
            ' span columns 1 to that count.
            ThisArray = FUTURES.Core.DataTableExtensions.To2DArray(ThisDataTable, True)
            Dim lastDataCol As Integer = ThisArray.GetUpperBound(1) + 1
            Dim targetRange As IRange = ExcelWorksheet.Range(10, 1, 10, lastDataCol)
            FUTURES.Core.Utilities.FillRangeWithArray(targetRange, False, ThisArray, 0, 0)
            ' Column 0 of the header row labels the case-name column that each data block fills.
            ExcelWorksheet.Range(10, 0, 10, 0).Value = "Forecast"

            Dim nextRow As Integer = 11
            ' Each profile's rows go directly below the previous block. Example: 3 rows for the
            ' first profile fill rows 11 to 13, and 2 rows for the second fill 14 to 15. An empty
            ' table writes nothing and leaves nextRow unchanged.
            For i As Integer = 0 To SubRunComboBox.Items.Count - 1

                If i > 0 Then
                    ' The handler runs synchronously, so the grid's DataSource already holds this
                    ' profile's new table when it is read on the next line.
                    SubRunComboBox.SelectedIndex = i 'This causes the ReservesDataGridView to be populated.
                    sr = CType(SubRunComboBox.SelectedItem(), DatabaseRun)
                    ThisDataTable = CType(ReportDataGridView.DataSource, System.Data.DataTable)
                End If
                Dim DataArray As Object(,) = FUTURES.Core.DataTableExtensions.To2DArray(ThisDataTable, False)

                Dim rowCount As Integer = DataArray.GetUpperBound(0) + 1
                If rowCount > 0 Then
                    targetRange = ExcelWorksheet.Range(nextRow, 1, nextRow + rowCount - 1, lastDataCol)
                    FUTURES.Core.Utilities.FillRangeWithArray(targetRange, False, DataArray, 0, 0)
                    ' Every row of the block is tagged with the profile's case name, so the
                    ' stacked blocks can be told apart.
                    ExcelWorksheet.Range(nextRow, 0, nextRow + rowCount - 1, 0).Value = sr.CaseName

                End If
                nextRow += rowCount

            Next

            ' Restoring the selection rebuilds the grid for the profile shown before the export.
            SubRunComboBox.SelectedItem = returnToReservesDataGridViewSelectedIndex
            ' The workbook is saved through the background save helper once all blocks are
            ' written.
            FileUtilities.BackgroundSaveExcelWorkbookSGG(ExcelWorkbook, True, True)
            ExcelWorksheet = Nothing
            ExcelWorkbook = Nothing
            m_IsSavingToExcel = False
        Catch ex As Exception
            ' The flag is cleared before rethrowing, so a failed export does not keep suppressing
            ' the missing-base message.
            m_IsSavingToExcel = False
            Throw
        End Try
    End Sub

End Class
