' Builds a tabbed set of TeeChart charts of production profiles, with one series per quantity per
' entity, so that several entities can be overlaid on the same tabs. The constructor creates the
' ten chart tabs and sets their titles. Callers then call AddProfilesForOneEntity once per entity;
' it walks model runs down to forecast runs, loads each profile and spreads its arrays across the
' tabs through the AddFastLineToChart and AddPointsToChart wrappers. Each added entity raises a
' counter that sets its series name suffix and line width, and SingleTypeOfEntities, set
' beforehand, chooses the pressure labels. A shared stair-step flag, driven by the checkbox,
' applies to existing lines and to lines added later, in this form or in any later instance of it.
Imports Steema.TeeChart
Imports EvvezoTeeChart = FUTURES.GUI.Charting.EvvezoTeeChart
Friend Class frmFutureProfileChart
    Inherits frmFutureBaseChart

    ''' <summary>
    ''' Shared, so the stair-step choice outlives the form: a new form starts with the last value
    ''' the user picked. The AddFastLineToChart wrappers AND it with each caller's own stairs
    ''' request, so False turns off stepping for every new line.
    ''' </summary>
    Private Shared m_UseStairs As Boolean = True

    ''' <summary>
    ''' Each chart field is assigned once in the constructor by AddNewChartTab. Most methods below
    ''' dereference these fields without checks, so they must not be called before the constructor
    ''' has run.
    ''' </summary>
    Private WithEvents RatesCalDayTChart As EvvezoTeeChart
    Private WithEvents CumulativesTChart As EvvezoTeeChart
    Private WithEvents GOR_Etc_TChart As EvvezoTeeChart
    Private WithEvents PressuresTChart As EvvezoTeeChart
    Private WithEvents GasCompTChart As EvvezoTeeChart
    Private WithEvents SpecGravTChart As EvvezoTeeChart
    Private WithEvents RatesOpDayTChart As EvvezoTeeChart
    Private WithEvents LiqRatesOpDayVsCumTChart As EvvezoTeeChart
    Private WithEvents GasRatesOpDayVsCumTChart As EvvezoTeeChart
    Private WithEvents WellsCountTChart As EvvezoTeeChart
    ''' <summary>
    ''' Sticky flag: once any added profile reports that it was read before the database write
    ''' completed, this stays True for the life of the form.
    ''' </summary>
    Private m_ReadBeforeDatabaseWriteCompleted As Boolean = False
    ''' <summary>
    ''' Counts only profiles that had data. It drives the series name suffix and the line width for
    ''' each entity, so it must be incremented before either is computed.
    ''' </summary>
    Private m_NumberOfEntities As Integer
    Public ReadOnly Property ReadBeforeDatabaseWriteCompleted() As Boolean
        Get
            Return m_ReadBeforeDatabaseWriteCompleted
        End Get
    End Property
    Public ReadOnly Property NumberOfEntities() As Integer
        Get
            Return m_NumberOfEntities
        End Get
    End Property

    ''' <summary>
    ''' The tab order follows the order of the AddNewChartTab calls, and the first tab is selected.
    ''' SetChartHeadersAndAxisTitles has to come after every chart field is assigned, because it
    ''' writes to all of them.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        StepCurvesCheckBox.Checked = m_UseStairs

        RatesCalDayTChart = AddNewChartTab("Cal Day Rates")
        RatesOpDayTChart = AddNewChartTab("Op Day Rates")
        CumulativesTChart = AddNewChartTab("Cumulatives")
        GOR_Etc_TChart = AddNewChartTab("Ratios")
        PressuresTChart = AddNewChartTab("Pressures")
        GasCompTChart = AddNewChartTab("Gas Comp")
        SpecGravTChart = AddNewChartTab("Oil, Gas Spec Grav")
        LiqRatesOpDayVsCumTChart = AddNewChartTab("(Liq) Op Day Rates vs Cum")
        GasRatesOpDayVsCumTChart = AddNewChartTab("(Gas) Op Day Rates vs Cum")
        WellsCountTChart = AddNewChartTab("Wells Count")

        SSTab1.SelectedIndex = 0
        SetChartHeadersAndAxisTitles()
        TitlePrefix = "Profiles: "
    End Sub

    ''' <summary>
    ''' Set by the caller before profiles are added. Only an exact type match on Well, Reservoir,
    ''' Node or InterTankFlow changes the pressure labels; Nothing or any other type falls through
    ''' to the combined generic labels.
    ''' </summary>
    Friend SingleTypeOfEntities As Type
    ''' <summary>
    ''' Model runs are containers: the method recurses into each sub-run and returns True if any
    ''' sub-run added a profile. Forecast runs fetch the named entity's profile and hand it to the
    ''' profile overload. Any other run type adds nothing and returns False.
    ''' </summary>
    Public Function AddProfilesForOneEntity(ByVal DBrun As Core.DatabaseRun, ByVal entityName As String) As Boolean
        'Stop function calling itself only if DBrun is not a "Ranged run"
        If DBrun Is Nothing Then Return False
        Dim added As Boolean = False
        If DBrun.RunType = Core.DatabaseRun.RunTypes.Model Then
            ' Every sub-run is visited even after one has succeeded, so each forecast under a
            ' model adds its own set of series with its own suffix and width.
            For Each subRun In DBrun.GetSubRuns
                If AddProfilesForOneEntity(subRun, entityName) Then added = True
            Next
        ElseIf DBrun.RunType = Core.DatabaseRun.RunTypes.Forecast Then
            Dim Profile As Core.DatabaseProductionProfile = Core.FUTUREApplication.Instance.GetDatabaseProfile(DBrun, entityName, True)
            If AddProfilesForOneEntity(Profile) Then added = True
        End If
        'Recursive call, Continue if nothing found at lower level
        Return added
    End Function


    ''' <summary>
    ''' Returns False without touching any chart when the profile has no data; otherwise it adds
    ''' every non-empty quantity to the relevant tabs and returns True. Most sections skip a series
    ''' when its source is all zeros, so an empty quantity leaves no flat line or legend entry
    ''' behind.
    ''' </summary>
    Public Function AddProfilesForOneEntity(ByVal Profile As Core.DatabaseProductionProfile) As Boolean
        Dim success As Boolean = False
        Dim nameSuffix As String
        Dim pw As Integer
        Dim xx As Double
        If Not Profile.NoDataFound Then
            success = True
            If Profile.ReadBeforeDatabaseWriteCompleted Then m_ReadBeforeDatabaseWriteCompleted = True
            ' The counter is raised before the suffix is built, so the first entity gets no
            ' suffix, the second "_2", the third "_3", and so on.
            m_NumberOfEntities += 1
            If NumberOfEntities > 1 Then
                nameSuffix = "_" & NumberOfEntities
            Else : nameSuffix = ""
            End If
            ' Line width cycles 1, 2, 3 as entities are added. Example: the 4th entity gives (4-1)
            ' Mod 3 = 0, so pw = 1; the 5th gives pw = 2.
            xx = (NumberOfEntities - 1) Mod 3  ' =0, 1, 2
            pw = 1 + xx
            ' xx is reused here for the one-year date step. The two rate-versus-cumulative charts
            ' get no date axis because their X values are cumulatives, not dates.
            xx = Steema.TeeChart.Utils.GetDateTimeStep(Steema.TeeChart.DateTimeSteps.OneYear)
            SetDateAxis(RatesCalDayTChart, xx)
            SetDateAxis(CumulativesTChart, xx)
            SetDateAxis(GOR_Etc_TChart, xx)
            SetDateAxis(PressuresTChart, xx)
            SetDateAxis(GasCompTChart, xx)
            SetDateAxis(SpecGravTChart, xx)
            SetDateAxis(RatesOpDayTChart, xx)
            SetDateAxis(WellsCountTChart, xx)

            ' The last argument asks for a capacity line even when the entity is not a Node. It is
            ' True only for oil, produced gas, injection gas and injection water.
            AddRatesAndCumsForOneFluidToCharts("Oil", nameSuffix, Profile.Oil, IsMetricUnits, ChartColorForOil, pw, True)
            ' Watercut and WOR are plotted against oil cumulative on the liquid
            ' rate-versus-cumulative chart, so they only make sense when oil has some non-zero
            ' cumulative.
            If Not Profile.Oil.HasAllZeroCumulatives Then
                AddLiquidRatioToCharts("Watercut" & nameSuffix, Profile.BSW, IsMetricUnits, Color.Blue, pw)
                AddLiquidRatioToCharts("WOR" & nameSuffix, Profile.WOR, IsMetricUnits, Color.Purple, pw)
            End If
            AddRatesAndCumsForOneFluidToCharts("Condensate", nameSuffix, Profile.Condensate, IsMetricUnits, ChartColorForCondensate, pw, False)
            AddRatesAndCumsForOneFluidToCharts("TotalGas", nameSuffix, Profile.TotalGas, IsMetricUnits, ChartColorForTotalGas, pw, False)
            AddRatesAndCumsForOneFluidToCharts("ProducedGas", nameSuffix, Profile.ProdGas, IsMetricUnits, ChartColorForProductionGas, pw, True)
            AddRatesAndCumsForOneFluidToCharts("SolutionGas", nameSuffix, Profile.SolutionGas, IsMetricUnits, ChartColorForSolutionGas, pw, False)
            AddRatesAndCumsForOneFluidToCharts("Water", nameSuffix, Profile.Water, IsMetricUnits, Color.Blue, pw, False)
            AddRatesAndCumsForOneFluidToCharts("Liquid", nameSuffix, Profile.Liquid, IsMetricUnits, Color.Purple, pw, False)
            If frmMainV2.Instance.MyFutureUserSettings.DisplayVoidageAndReplacmentInCharts Then
                AddRatesAndCumsForOneFluidToCharts("Voidage", nameSuffix, Profile.Voidage, IsMetricUnits, Color.Black, pw, False)
                AddRatesAndCumsForOneFluidToCharts("Replacement", nameSuffix, Profile.Replacement, IsMetricUnits, Color.DarkViolet, pw, False)
            End If
            AddRatesAndCumsForOneFluidToCharts("LiftGas", nameSuffix, Profile.LiftGas, IsMetricUnits, Color.Chocolate, pw, False)
            AddRatesAndCumsForOneFluidToCharts("LiftGasUsed", nameSuffix, Profile.LiftGasUsed, IsMetricUnits, Color.Brown, pw, False)
            AddRatesAndCumsForOneFluidToCharts("InjectionGas", nameSuffix, Profile.InjectionGas, IsMetricUnits, ChartColorForInjectionGas, pw, True)
            AddRatesAndCumsForOneFluidToCharts("InjectionWater", nameSuffix, Profile.InjectionWater, IsMetricUnits, Color.DarkBlue, pw, True)
            ' The user-defined fluid is labelled with the parent run's name for it when one is set
            ' and not blank; otherwise it keeps the generic label.
            Dim variableLabel As String = "UserDefinedFluid"
            If Profile.ParentRun IsNot Nothing Then
                If Not String.IsNullOrWhiteSpace(Profile.ParentRun.UdfName) Then variableLabel = Profile.ParentRun.UdfName
            End If
            AddRatesAndCumsForOneFluidToCharts(variableLabel, nameSuffix, Profile.UserDefinedFluid, IsMetricUnits, ShadeColor(Color.Yellow, -0.2), pw, False)
            AddRatesAndCumsForOneFluidToCharts("PowerSupplied", nameSuffix, Profile.PowerSupplied, IsMetricUnits, ChartColorForPowerSupplied, pw, False)
            AddRatesAndCumsForOneFluidToCharts("PowerUsed", nameSuffix, Profile.PowerUsed, IsMetricUnits, ChartColorForPowerUsed, pw, False)
            AddRatesAndCumsForOneFluidToCharts("PowerGenerated", nameSuffix, Profile.PowerGenerated, IsMetricUnits, ChartColorForPowerGenerated, pw, False)
            AddRatesAndCumsForOneFluidToCharts("Greenhouse Gases", nameSuffix, Profile.GHG, IsMetricUnits, ChartColorForGHG, pw, False)
            AddRatesAndCumsForOneFluidToCharts("FuelGas", nameSuffix, Profile.FuelGas, IsMetricUnits, ChartColorForFuelGas, pw, False)
            AddRatesAndCumsForOneFluidToCharts("FuelOil", nameSuffix, Profile.FuelOil, IsMetricUnits, ChartColorForFuelOil, pw, False)
            AddRatesAndCumsForOneFluidToCharts("Flare", nameSuffix, Profile.Flare, IsMetricUnits, ChartColorForFlare, pw, False)

            'Ratios
            Dim FL As Styles.FastLine
            ' Uptime is added for every profile, with no all-zeros check, and goes on the right
            ' axis with the other fractions. GOR-type ratios stay on the left axis.
            FL = AddFastLineToChart(GOR_Etc_TChart, Profile.DatesArray, Profile.GetArray_UptimeFraction, "Uptime", Color.Black, pw, True, Profile)
            FL.VertAxis = Styles.VerticalAxis.Right

            ' Watercut is only meaningful when both water and liquid rates exist, so either one
            ' being all zeros drops the series.
            If Not Profile.Water.HasAllZeroRates AndAlso Not Profile.Liquid.HasAllZeroRates Then
                FL = AddFastLineToChart(GOR_Etc_TChart, Profile.DatesArray, Profile.BSW.GetArray(IsMetricUnits, 1.0, Double.NaN), "Watercut" & nameSuffix, Color.Blue, pw, True, Profile)
                FL.VertAxis = Styles.VerticalAxis.Right
            End If

            ' Gas-oil ratios need oil rates and gas-liquid ratios need liquid rates; otherwise the
            ' series would be undefined or meaningless, so each one is gated on its denominator
            ' fluid.
            If Not Profile.Oil.HasAllZeroRates Then AddFastLineToChart(GOR_Etc_TChart, Profile.DatesArray, Profile.TGOR.GetArray(IsMetricUnits, 1.0, Double.NaN), "TGOR" & nameSuffix, ChartColorForTotalGas, pw, True, Profile)
            If Not Profile.Liquid.HasAllZeroRates Then AddFastLineToChart(GOR_Etc_TChart, Profile.DatesArray, Profile.TGLR.GetArray(IsMetricUnits, 1.0, Double.NaN), "TGLR" & nameSuffix, Color.Purple, pw, True, Profile)
            If Not Profile.Oil.HasAllZeroRates Then AddFastLineToChart(GOR_Etc_TChart, Profile.DatesArray, Profile.PGOR.GetArray(IsMetricUnits, 1.0, Double.NaN), "PGOR" & nameSuffix, ChartColorForProductionGas, pw, True, Profile)
            If Not Profile.Liquid.HasAllZeroRates Then AddFastLineToChart(GOR_Etc_TChart, Profile.DatesArray, Profile.PGLR.GetArray(IsMetricUnits, 1.0, Double.NaN), "PGLR" & nameSuffix, Color.MediumPurple, pw, True, Profile)
            If Not Profile.ProdGas.HasAllZeroRates Then
                AddFastLineToChart(GOR_Etc_TChart, Profile.DatesArray, Profile.CGR.GetArray(IsMetricUnits, 1.0, Double.NaN), "OGR" & nameSuffix, ChartColorForCondensate, pw, True, Profile)
                AddFastLineToChart(GOR_Etc_TChart, Profile.DatesArray, Profile.WGR.GetArray(IsMetricUnits, 1.0, Double.NaN), "WGR" & nameSuffix, Color.LightBlue, pw, True, Profile)
            End If
            ' Plain And evaluates both operands, so Profile.Voidage is read even when the user
            ' setting is off. RVR is a ratio, so it joins uptime and watercut on the right axis.
            If frmMainV2.Instance.MyFutureUserSettings.DisplayVoidageAndReplacmentInCharts And Not Profile.Voidage.HasAllZeroRates Then
                FL = AddFastLineToChart(GOR_Etc_TChart, Profile.DatesArray, Profile.RVR.GetArray(IsMetricUnits, 1.0, Double.NaN), "RVR" & nameSuffix, Color.DarkViolet, pw, True, Profile)
                FL.VertAxis = Styles.VerticalAxis.Right
            End If

            'Pressurses
            Dim inPressureLabel As String
            Dim outPressureLabel As String
            Dim inAndOutPressuresAreOverlayed As Boolean
            ' Wells are the only case that sets the overlay flag. It adds a local reservoir
            ' pressure line to the pressure chart and to both rate-versus-cumulative charts.
            If SingleTypeOfEntities Is GetType(Core.Well) Then
                inPressureLabel = "BHP"
                outPressureLabel = "THP"
                inAndOutPressuresAreOverlayed = True
            ElseIf SingleTypeOfEntities Is GetType(Core.Reservoir) Then
                inPressureLabel = "Pressure"
                outPressureLabel = "P/Z"
            ElseIf SingleTypeOfEntities Is GetType(Core.Node) Or SingleTypeOfEntities Is GetType(Core.InterTankFlow) Then
                inPressureLabel = "Upstream"
                outPressureLabel = "Downstream"
            Else
                inPressureLabel = "BHP-Upstream-P"
                outPressureLabel = "THP-Downstream-P/Z"
            End If
            Dim showPointsInsteadOfLines As Boolean
            ' Pressures are drawn as separate points for this run type, or when the entity has no
            ' liquid, gas or injection rates at all; otherwise they are drawn as lines. A profile
            ' with no parent run is not taken as of this run type.
            If Profile.ParentRun?.RunType = Core.DatabaseRun.RunTypes.HistoricalSpectre Or
                    (Profile.Liquid.HasAllZeroRates And Profile.TotalGas.HasAllZeroRates And Profile.InjectionGas.HasAllZeroRates And Profile.InjectionWater.HasAllZeroRates) Then
                'Show points instead of lines
                showPointsInsteadOfLines = True
            Else
                showPointsInsteadOfLines = False
            End If
            ' In and out pressures are each drawn only when their array has some non-zero value,
            ' so an entity with no pressure data adds no empty series.
            Dim showInPressure As Boolean = Core.Utilities.HasNonZeroValues(Profile.ReservoirOrInPressure)
            Dim showOutPressure As Boolean = Core.Utilities.HasNonZeroValues(Profile.OutPressure)
            ' For wells, the local reservoir pressure is always drawn as a line, whatever the
            ' points-or-lines choice made above.
            If inAndOutPressuresAreOverlayed Then
                'Always show these points as lines on bottomChart
                AddFastLineToChart(PressuresTChart, Profile.DatesArray, Profile.GetLocalReservoirPressureArray(IsMetricUnits), "LocalReservoirPressure" & nameSuffix, Color.Brown, pw, True, Profile)
            End If
            If showInPressure Then
                ' AddPointsToChart takes no stairs argument, so pressures drawn as points are
                ' never stepped.
                If showPointsInsteadOfLines Then
                    AddPointsToChart(PressuresTChart, Profile.DatesArray, Profile.GetReservoirOrInPressureArray(IsMetricUnits), inPressureLabel & nameSuffix, Color.Black, pw, Profile)
                Else
                    AddFastLineToChart(PressuresTChart, Profile.DatesArray, Profile.GetReservoirOrInPressureArray(IsMetricUnits), inPressureLabel & nameSuffix, Color.Black, pw, True, Profile)
                End If
            End If
            If showOutPressure Then
                If showPointsInsteadOfLines Then
                    AddPointsToChart(PressuresTChart, Profile.DatesArray, Profile.GetOutPressureArray(IsMetricUnits), outPressureLabel & nameSuffix, ChartColorForCondensate, pw, Profile)
                Else
                    AddFastLineToChart(PressuresTChart, Profile.DatesArray, Profile.GetOutPressureArray(IsMetricUnits), outPressureLabel & nameSuffix, ChartColorForCondensate, pw, True, Profile)
                End If
            End If

            'Op Day Rates VS Cumulatives - Gas
            If Not Profile.ProdGas.HasAllZeroCumulatives Then
                ' One cumulative array is fetched and shared by every series in this block, so all
                ' of them line up on the same X values.
                Dim gasCumArray() As Double = Profile.ProdGas.GetCumArray(IsMetricUnits)
                FL = AddFastLineToChart(GasRatesOpDayVsCumTChart, gasCumArray, Profile.ProdGas.GetRateArray(True, IsMetricUnits), "ProducedGas" & nameSuffix, ChartColorForProductionGas, pw, True, Profile)
                If inAndOutPressuresAreOverlayed Then
                    'Always show these points as lines on gasChart
                    FL = AddFastLineToChart(GasRatesOpDayVsCumTChart, gasCumArray, Profile.GetLocalReservoirPressureArray(IsMetricUnits), "LocalReservoirPressure" & nameSuffix, Color.Brown, pw, True, Profile)
                    FL.VertAxis = Styles.VerticalAxis.Right
                End If
                If showInPressure Then
                    If showPointsInsteadOfLines Then
                        ' For the double-X overload the True argument is for stairs; the chained
                        ' call moves the new point series onto the right axis alongside the
                        ' pressure lines.
                        AddPointsToChart(GasRatesOpDayVsCumTChart, gasCumArray, Profile.GetReservoirOrInPressureArray(IsMetricUnits), inPressureLabel & nameSuffix, Color.Black, pw, True, Profile).VertAxis = Styles.VerticalAxis.Right
                    Else
                        FL = AddFastLineToChart(GasRatesOpDayVsCumTChart, gasCumArray, Profile.GetReservoirOrInPressureArray(IsMetricUnits), inPressureLabel & nameSuffix, Color.Black, pw, True, Profile)
                        FL.VertAxis = Styles.VerticalAxis.Right
                    End If
                End If
                If showOutPressure Then
                    If showPointsInsteadOfLines Then
                        AddPointsToChart(GasRatesOpDayVsCumTChart, gasCumArray, Profile.GetOutPressureArray(IsMetricUnits), outPressureLabel & nameSuffix, ChartColorForCondensate, pw, True, Profile).VertAxis = Styles.VerticalAxis.Right
                    Else
                        FL = AddFastLineToChart(GasRatesOpDayVsCumTChart, gasCumArray, Profile.GetOutPressureArray(IsMetricUnits), outPressureLabel & nameSuffix, ChartColorForCondensate, pw, True, Profile)
                        FL.VertAxis = Styles.VerticalAxis.Right
                    End If
                End If
                ' WGR and OGR are not stepped and go on the chart's second right axis, so their
                ' small values do not share a scale with pressures or rates.
                FL = AddFastLineToChart(GasRatesOpDayVsCumTChart, gasCumArray, Profile.WGR.GetArray(IsMetricUnits, 1.0, Double.NaN), "WGR" & nameSuffix, Color.LightBlue, pw, False, Profile)
                FL.CustomVertAxis = GasRatesOpDayVsCumTChart.SecondRightAxis
                FL = AddFastLineToChart(GasRatesOpDayVsCumTChart, gasCumArray, Profile.CGR.GetArray(IsMetricUnits, 1.0, Double.NaN), "OGR" & nameSuffix, ChartColorForCondensate, pw, False, Profile)
                FL.CustomVertAxis = GasRatesOpDayVsCumTChart.SecondRightAxis
            End If

            'Op Day Rates VS Cumulatives - Liquids
            If Not Profile.Oil.HasAllZeroCumulatives Then
                Dim oilCumArray() As Double = Profile.Oil.GetCumArray(IsMetricUnits)
                FL = AddFastLineToChart(LiqRatesOpDayVsCumTChart, oilCumArray, Profile.Oil.GetRateArray(True, IsMetricUnits), "Oil" & nameSuffix, ChartColorForOil, pw, True, Profile)
                If inAndOutPressuresAreOverlayed Then
                    'Always show these points as lines on oilChart
                    FL = AddFastLineToChart(LiqRatesOpDayVsCumTChart, oilCumArray, Profile.GetLocalReservoirPressureArray(IsMetricUnits), "LocalReservoirPressure" & nameSuffix, Color.Brown, pw, True, Profile)
                    FL.VertAxis = Styles.VerticalAxis.Right
                End If
                If showInPressure Then
                    If showPointsInsteadOfLines Then
                        AddPointsToChart(LiqRatesOpDayVsCumTChart, oilCumArray, Profile.GetReservoirOrInPressureArray(IsMetricUnits), inPressureLabel & nameSuffix, Color.Black, pw, True, Profile).VertAxis = Styles.VerticalAxis.Right
                    Else
                        FL = AddFastLineToChart(LiqRatesOpDayVsCumTChart, oilCumArray, Profile.GetReservoirOrInPressureArray(IsMetricUnits), inPressureLabel & nameSuffix, Color.Black, pw, True, Profile)
                        FL.VertAxis = Styles.VerticalAxis.Right
                    End If
                End If
            End If

            'Composition
            If Profile.Composition IsNot Nothing Then
                If Not Profile.Composition.NoDataFound Then
                    Dim comp As Core.DatabaseCompositionProfile = Profile.Composition
                    AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_C1, "C1" & nameSuffix, ChartColorForProductionGas, pw, False, Profile)
                    AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_C2, "C2" & nameSuffix, ChartColorForTotalGas, pw, False, Profile)
                    AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_C3, "C3" & nameSuffix, Color.Brown, pw, False, Profile)
                    AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_C4, "C4" & nameSuffix, Color.MediumOrchid, pw, False, Profile)
                    ' When C6 and C7 are empty, the C5 array is labelled C5_plus and takes the oil
                    ' colour that C7_plus uses otherwise. The heavy end keeps one colour whichever
                    ' split is shown.
                    If Profile.Composition.C6C7Empty Then
                        AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_C5, "C5_plus" & nameSuffix, ChartColorForOil, pw, False, Profile)
                    Else
                        AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_C5, "C5" & nameSuffix, Color.Blue, pw, False, Profile)
                        AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_C6, "C6" & nameSuffix, Color.MediumPurple, pw, False, Profile)
                        AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_C7, "C7_plus" & nameSuffix, ChartColorForOil, pw, False, Profile)
                    End If
                    AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_CO2, "CO2" & nameSuffix, Color.FromArgb(209, 124, 47), pw, False, Profile)
                    AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_N2, "N2" & nameSuffix, Color.FromArgb(242, 166, 14), pw, False, Profile)
                    ' H2S is in ppm while the other components are mole fractions, so it alone
                    ' goes on the right axis. The axis titles below say this.
                    FL = AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_H2Sppm, "H2S" & nameSuffix, Color.FromArgb(87, 169, 126), pw, False, Profile)
                    FL.VertAxis = Styles.VerticalAxis.Right
                    ' Other is drawn only when the composition reports it as non-empty.
                    If comp.GasOtherEmpty = False Then AddFastLineToChart(GasCompTChart, Profile.DatesArray, comp.CompositionArrays.Gas_Other, "Other" & nameSuffix, Color.FromArgb(128, 1, 97), pw, False, Profile)
                    ' These axis titles are set again for each entity that has composition data;
                    ' the values do not change, so repeated calls are harmless.
                    With GasCompTChart
                        .Axes.Left.Title.Visible = True
                        .Axes.Left.Title.Caption = "Mole Fraction (all except H2S)"
                        .Axes.Right.Title.Visible = True
                        .Axes.Right.Title.Caption = "H2S (ppm)"
                    End With
                    'spec gravs
                    FL = AddFastLineToChart(SpecGravTChart, Profile.DatesArray, comp.CompositionArrays.Gas_SpecificGravity, "Gas_SpecificGravity" & nameSuffix, ChartColorForProductionGas, pw, False, Profile)
                    ' Metric units put gas and oil specific gravity together on the left axis.
                    ' Field units plot oil as API degrees on the left, and FL, still the gas
                    ' specific-gravity line, is moved to the right axis because the two scales
                    ' differ.
                    If IsMetricUnits Then
                        AddFastLineToChart(SpecGravTChart, Profile.DatesArray, comp.CompositionArrays.Oil_SpecificGravity, "Oil_SpecificGravity" & nameSuffix, ChartColorForOil, pw, False, Profile)
                        With SpecGravTChart
                            .Axes.Left.Title.Visible = True
                            .Axes.Left.Title.Caption = "Specific gravity"
                        End With
                    Else
                        FL.VertAxis = Styles.VerticalAxis.Right
                        AddFastLineToChart(SpecGravTChart, Profile.DatesArray, comp.GetArrayForOilDensity_API, "OilDensity_API" & nameSuffix, ChartColorForOil, pw, False, Profile)
                        With SpecGravTChart
                            .Axes.Left.Title.Visible = True
                            .Axes.Left.Title.Caption = "Oil density (deg API)"
                            .Axes.Right.Title.Visible = True
                            .Axes.Right.Title.Caption = "Gas specific gravity"
                        End With
                    End If
                End If
            End If

            ' Well counts are added for every profile with data, with no all-zeros check.
            AddWellsCountToCharts(nameSuffix, Profile, pw)
        Else
            Return False
        End If
        Return success
    End Function
    ''' <summary>
    ''' Adds six well-count series, all stepped when stepping is on, so counts show as level runs
    ''' between dates instead of sloping between samples.
    ''' </summary>
    Private Sub AddWellsCountToCharts(ByVal nameSuffix As String, ByVal profile As Core.DatabaseProductionProfile, ByVal pw As Integer)
        AddFastLineToChart(WellsCountTChart, profile.DatesArray, profile.ProducingWells, "Producing Wells" & nameSuffix, ChartColorForOil, pw, True, profile)
        AddFastLineToChart(WellsCountTChart, profile.DatesArray, profile.InjectingWells, "Injecting Wells" & nameSuffix, Color.Blue, pw, True, profile)
        AddFastLineToChart(WellsCountTChart, profile.DatesArray, profile.FlowingWells, "Flowing Wells" & nameSuffix, Color.Brown, pw, True, profile)
        AddFastLineToChart(WellsCountTChart, profile.DatesArray, profile.ShutInWells, "Shut-in Wells" & nameSuffix, Color.Magenta, pw, True, profile)
        AddFastLineToChart(WellsCountTChart, profile.DatesArray, profile.ActiveWells, "Active Wells" & nameSuffix, Color.Black, pw, True, profile)
        AddFastLineToChart(WellsCountTChart, profile.DatesArray, profile.AbandonedWells, "Abandoned Wells" & nameSuffix, Color.Gray, pw, True, profile)
    End Sub
    ''' <summary>
    ''' Adds one fluid's calendar-day rate, op-day rate and cumulative, and optionally its op-day
    ''' capacity. Dates come from the array's parent profile, so every series shares that profile's
    ''' date axis. A lineStyle of Nothing is the enum's zero value and is applied to each rate and
    ''' cumulative line.
    ''' </summary>
    Private Sub AddRatesAndCumsForOneFluidToCharts(ByVal varName As String, ByVal nameSuffix As String, ByVal xFluid As Core.DatabaseProductionProfile.RateAndCumulativeArray, ByVal metricFlag As Boolean,
                                         ByVal baseColor As Color, ByVal pw As Integer, ByVal ShowCapacityEvenIfNonNode As Boolean, Optional ByVal lineStyle As Steema.TeeChart.Drawing.DashStyle = Nothing)
        Dim profile As Core.DatabaseProductionProfile = xFluid.ParentProfile
        Dim calDayRateArray() As Double = xFluid.GetRateArray(False, metricFlag)
        Dim opDayRateArray() As Double = xFluid.GetRateArray(True, metricFlag)
        Dim cumArray() As Double = xFluid.GetCumArray(metricFlag)
        Dim fl As Styles.FastLine
        Dim varNameAndSuffix As String = varName & nameSuffix
        ' One all-zero check covers both rate charts, because both rate arrays come from the same
        ' fluid.
        If Not xFluid.HasAllZeroRates Then
            fl = AddFastLineToChart(RatesCalDayTChart, profile.DatesArray, calDayRateArray, varNameAndSuffix, baseColor, pw, True, profile)
            fl.LinePen.Style = lineStyle
            fl = AddFastLineToChart(RatesOpDayTChart, profile.DatesArray, opDayRateArray, varNameAndSuffix, baseColor, pw, True, profile)
            fl.LinePen.Style = lineStyle
        End If
        ' The name test compares the whole variable name, not its start, so it matches only a
        ' fluid passed as exactly "Power".
        If Not xFluid.HasAllZeroCumulatives AndAlso varName <> "Power" Then
            ' Cumulatives are never stepped, because they change continuously between dates.
            fl = AddFastLineToChart(CumulativesTChart, profile.DatesArray, cumArray, varNameAndSuffix, baseColor, pw, False, profile)
            fl.LinePen.Style = lineStyle
        End If
        ' A capacity line needs the user setting on and a specified capacity. It is then shown for
        ' Node entities, or for other entities when the caller asks for it.
        If frmMainV2.Instance.MyFutureUserSettings.DisplayCapacitiesInOpDayChart _
                And Not xFluid.HasUnspecifiedRateCapacity _
                AndAlso (profile.EntityType = "Node" Or ShowCapacityEvenIfNonNode) Then

            Dim capArr() As Double = xFluid.GetRateCapacityArray(metricFlag)
            ' The capacity line takes a darker shade of the fluid's colour and a dotted pen, so it
            ' reads as a limit on the matching rate line.
            fl = AddFastLineToChart(RatesOpDayTChart, profile.DatesArray, capArr, varName & "Capacity" & nameSuffix, ShadeColor(baseColor, -0.2), pw, True, profile)
            fl.LinePen.Style = Steema.TeeChart.Drawing.DashStyle.Dot

            'Prevent drawing a line to the next node with a capacity if the capacity has stopped.
            If xFluid.RateCapacityHasNaNValues Then
                fl.DefaultNullValue = -999
                fl.TreatNulls = Styles.TreatNullsStyle.DoNotPaint
                fl.TreatNaNAsNull = True
                For i As Integer = 0 To capArr.GetUpperBound(0)
                    If Double.IsNaN(capArr(i)) Then fl.SetNull(i)
                Next
                ' Forces a repaint so that the nulls set after the series was filled take effect.
                fl.Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Plots a water ratio against oil cumulative on the liquid rate-versus-cumulative chart.
    ''' Custom vertical axis is that chart's second right axis, so ratios do not share the pressure
    ''' scale on the main right axis.
    ''' </summary>
    Private Sub AddLiquidRatioToCharts(ByVal seriesName As String, ByVal xRatio As Core.DatabaseProductionProfile.ProfileRatio, ByVal metricFlag As Boolean, ByVal baseColor As Color, ByVal pw As Integer)
        Dim sRatio As Styles.Series
        Dim profile As Core.DatabaseProductionProfile = xRatio.ParentProfile
        Dim oilCumArray() As Double = profile.Oil.GetCumArray(metricFlag)
        sRatio = AddFastLineToChart(LiqRatesOpDayVsCumTChart, oilCumArray, xRatio.GetArray(metricFlag, 1.0, Double.NaN), seriesName, baseColor, pw, False, profile)
        sRatio.VertAxis = Styles.VerticalAxis.Right
        sRatio.CustomVertAxis = LiqRatesOpDayVsCumTChart.SecondRightAxis

    End Sub
    ''' <summary>
    ''' Builds every chart header and the titles of the secondary axes from IsMetricUnits, so the
    ''' unit labels match the unit flag the data arrays are fetched with. Each field is written
    ''' directly, so all chart fields must already exist.
    ''' </summary>
    Protected Overrides Sub SetChartHeadersAndAxisTitles()

        Dim snglUnitName As String
        Dim dblUnitName As String
        Dim presUnitName As String
        Dim rbUnitName As String
        ' Metric: sm³ for liquids, ksm³ for gas, bara, rm³. Field: stb, kscf, psia, rb.
        If IsMetricUnits Then
            snglUnitName = "sm³"
            dblUnitName = "ksm³"
            presUnitName = "bara"
            rbUnitName = "rm³"
        Else
            snglUnitName = "stb"
            dblUnitName = "kscf"
            presUnitName = "psia"
            rbUnitName = "rb"
        End If


        RatesCalDayTChart.Header.Text = "Rates [" & snglUnitName & "/day(liquid), " & dblUnitName & "/day(gas), kW, tonne CO₂e/day, " & rbUnitName & "/day]"
        CumulativesTChart.Header.Text = "Cumulatives [" & snglUnitName & " (liquid), " & dblUnitName & " (gas), kW.day, tonne CO₂e, " & rbUnitName & "]"
        GOR_Etc_TChart.Header.Text = "GOR, GLR (" & dblUnitName & "/" & snglUnitName & "), OGR, WGR (" & snglUnitName & "/" & dblUnitName & "), Uptime, Watercut, Replacement:Voidage Ratio"
        PressuresTChart.Header.Text = "Pressures (" & presUnitName & ")"
        GasCompTChart.Header.Text = "Gas Composition (H₂S- right axis)"
        If IsMetricUnits Then
            SpecGravTChart.Header.Text = "Oil and Gas Specfic Gravity"
        Else
            SpecGravTChart.Header.Text = "Oil Density (deg API), Gas Specific Gravity"
        End If
        RatesOpDayTChart.Header.Text = "Rates [" & snglUnitName & "/OpDay(liquid), " & dblUnitName & "/OpDay(gas), kW, tonne CO₂e/OpDay, " & rbUnitName & "/OpDay]"
        LiqRatesOpDayVsCumTChart.Header.Text = "Rates [" & snglUnitName & " / operating day], Ratios, Pressure [" + presUnitName & "]  vs Cumulatives "
        GasRatesOpDayVsCumTChart.Header.Text = "Rates [" & dblUnitName & " / operating day], Pressure and P/Z [" + presUnitName & "] vs Cumulatives"
        WellsCountTChart.Header.Text = "Wells Count"

        LiqRatesOpDayVsCumTChart.Axes.Left.Title.Text = "Rates [" & snglUnitName & "/day]"
        LiqRatesOpDayVsCumTChart.Axes.Right.Title.Text = "Pressure [" + presUnitName & "]"
        LiqRatesOpDayVsCumTChart.SecondRightAxis.Title.Text = "Watercut, WOR"

        GasRatesOpDayVsCumTChart.Axes.Left.Title.Text = "Rates [" & dblUnitName & "/day]"
        GasRatesOpDayVsCumTChart.Axes.Right.Title.Text = "Pressure and P/Z [" + presUnitName & "]"
        GasRatesOpDayVsCumTChart.SecondRightAxis.Title.Text = "OGR, WGR [" & snglUnitName & "/" & dblUnitName & "]"

        GOR_Etc_TChart.Axes.Right.Title.Text = "Uptime, WaterCut, Replacement:Voidage Ratio"
        GOR_Etc_TChart.Axes.Left.Title.Text = "GOR, GLR, OGR, WGR"

        ' Forces whole-number steps on the wells-count axis, so it never shows fractional wells.
        WellsCountTChart.Axes.Left.MinAxisIncrement = 1

    End Sub
    ''' <summary>
    ''' Date-X wrapper labels the X values "Date". The stairs request is ANDed with the shared
    ''' checkbox flag, so a series asks for stepping but only gets it while the user has stepping
    ''' on.
    ''' </summary>
    Private Overloads Function AddFastLineToChart(ByVal chartToAddTo As EvvezoTeeChart, ByVal datesArray() As Date, ByVal Yvalues_Array() As Double, ByVal curveTitle As String, ByVal curveColor As Color, ByVal lineWidth As Integer, ByVal useStairs As Boolean, ByVal profile As Core.DatabaseProductionProfile) As Styles.FastLine
        Return AddFastLineToChart(chartToAddTo, "Date", datesArray, Yvalues_Array, curveTitle, curveColor, lineWidth, Nothing, useStairs And m_UseStairs, profile)
    End Function
    ''' <summary>
    ''' Same as the date overload, but for numeric X values such as cumulatives, which are labelled
    ''' "Cumulative".
    ''' </summary>
    Private Overloads Function AddFastLineToChart(ByVal chartToAddTo As EvvezoTeeChart, ByVal xValuesArray() As Double, ByVal Yvalues_Array() As Double, ByVal curveTitle As String, ByVal curveColor As Color, ByVal lineWidth As Integer, ByVal useStairs As Boolean, ByVal profile As Core.DatabaseProductionProfile) As Styles.FastLine
        Return AddFastLineToChart(chartToAddTo, "Cumulative", xValuesArray, Yvalues_Array, curveTitle, curveColor, lineWidth, Nothing, useStairs And m_UseStairs, profile)
    End Function

    Private Overloads Function AddPointsToChart(ByVal chartToAddTo As EvvezoTeeChart, ByVal datesArray() As Date, ByVal Yvalues_Array() As Double, ByVal curveTitle As String, ByVal curveColor As Color, ByVal pointWidth As Integer, ByVal profile As Core.DatabaseProductionProfile) As Styles.Points
        Return AddPointsToChart(chartToAddTo, "Date", datesArray, Yvalues_Array, curveTitle, curveColor, pointWidth, profile)
    End Function
    ''' <summary>
    ''' The useStairs argument is not forwarded to the base call, so point series from this overload
    ''' are not affected by it.
    ''' </summary>
    Private Overloads Function AddPointsToChart(ByVal chartToAddTo As EvvezoTeeChart, ByVal xValuesArray() As Double, ByVal Yvalues_Array() As Double, ByVal curveTitle As String, ByVal curveColor As Color, ByVal pointWidth As Integer, ByVal useStairs As Boolean, ByVal profile As Core.DatabaseProductionProfile) As Styles.Points
        Return AddPointsToChart(chartToAddTo, "Cumulative", xValuesArray, Yvalues_Array, curveTitle, curveColor, pointWidth, profile)
    End Function
    ''' <summary>
    ''' Hover text is "Y on X", with X formatted by the application's stored date format when the
    ''' series has a date axis and by plain ToString otherwise. The legend details for the series
    ''' are appended on a new line.
    ''' </summary>
    Protected Overrides Function GetHoverTextForSeries(ByVal xSeries As Styles.Series, ByVal defaultText As String, ByVal valueIndex As Integer) As String
        Dim retVal As String
        If xSeries.XValues.DateTime Then
            retVal = xSeries.YValues(valueIndex).ToString & " on " & xSeries.XValues.AsDateTime(valueIndex).ToString(Core.FUTUREApplication.Instance.StoredDateFormat)
        Else
            retVal = xSeries.YValues(valueIndex).ToString & " on " & xSeries.XValues(valueIndex).ToString
        End If
        retVal &= Environment.NewLine & GetDetailsFromLegend(xSeries, True)
        Return retVal
    End Function
    ''' <summary>
    ''' Restyles every existing fast line on every chart, then saves the choice in the shared flag
    ''' for series added later. Point series are left alone. Any exception goes to the GUI error
    ''' handler instead of escaping the event.
    ''' </summary>
    Private Sub StepCurvesCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles StepCurvesCheckBox.CheckedChanged
        Try
            ' Ignored while the form is initialising, so setting the checkbox from m_UseStairs in
            ' the constructor does not trigger this loop.
            If m_Initialising Then Return
            Dim applyStepping As Boolean = StepCurvesCheckBox.Checked
            For Each aChart As EvvezoTeeChart In ChartsInForm
                For Each ser As Styles.Series In aChart.Series
                    If TypeOf ser Is Styles.FastLine Then
                        Dim fser As Styles.FastLine = ser
                        ' A line whose legend entry asked for no stairs stays flat even when
                        ' stepping is turned on. A line with no legend entry simply follows the
                        ' checkbox.
                        Dim legser As GUI.Charting.LegendSeries = aChart.GetLegendSeriesFromTeeChartSeries(fser)
                        If legser IsNot Nothing Then
                            fser.Stairs = applyStepping And legser.UseStairs
                        Else
                            fser.Stairs = applyStepping
                        End If
                    End If
                Next
            Next
            m_UseStairs = applyStepping
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

End Class
