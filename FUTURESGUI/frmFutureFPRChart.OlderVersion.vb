' Shows flow-pressure relation curves from database runs on five chart tabs and lets the user step
' through the dates they cover. Callers add curves through
' AddFlowPressureCurvesForOneEntityAtFirstDate or AddFlowPressureCurvesForOneEntity, which store
' each relation and create titled series linked back to it. On load the date boxes and track bars
' are filled from the stored relations' dates, and every date change goes through the DateIndex or
' ReferenceDateIndex setters into UpdatePlots. UpdatePlots reloads each series for the chosen
' date, finding it by the same title scheme used at creation, and moves its annotation point to
' the production profile's rate and pressure. Curves added after the date lists are first read do
' not extend them, because both lists are cached.
Imports FUTURES.Core
Imports FUTURES.GUI.Charting
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart.Drawing

Friend Class frmFutureFPRChart
    Inherits frmFutureBaseChart

#Region "Fields"


    Private Const refPW As Integer = 2
    Private m_ReadBeforeDatabaseWriteCompleted As Boolean = False
    ''' <summary>
    ''' Non-reference relations in the order they were added; UpdatePlots walks them by index after
    ''' the reference.
    ''' </summary>
    Private databaseFPRs As New List(Of FUTURES.Core.DatabaseFlowPressureRelation)
    ''' <summary>
    ''' The single reference relation, drawn dashed with a "*" title prefix; each reference add
    ''' replaces it.
    ''' </summary>
    Private referenceDBFPR As FUTURES.Core.DatabaseFlowPressureRelation

    Private m_CompiledDatesList As List(Of Date)
    Private m_referenceDatesList As List(Of Date)

    ''' <summary>
    ''' -1 means no date selected yet; it is only changed through the DateIndex setter, which
    ''' refuses out-of-range values.
    ''' </summary>
    Private m_DateIndex As Integer = -1
    Private m_refDateIndex As Integer = -1

    Private WithEvents OilFPRTChart As FUTURES.GUI.Charting.EvvezoTeeChart
    Private WithEvents TotalGasFPRTChart As FUTURES.GUI.Charting.EvvezoTeeChart
    Private WithEvents WaterFPRTChart As FUTURES.GUI.Charting.EvvezoTeeChart
    Private WithEvents LiftGasFPRTChart As FUTURES.GUI.Charting.EvvezoTeeChart
    Private WithEvents LiftGasOilRateChart As FUTURES.GUI.Charting.EvvezoTeeChart

    ''' <summary>
    ''' Shared, so the show-time choice carries over to the next instance of this form, which reads
    ''' it in the constructor.
    ''' </summary>
    Private Shared m_DisplayTime As Boolean = False

#End Region

#Region "Properties"

    ''' <summary>
    ''' The setter is the single path for changing the current date: it syncs the combo box and
    ''' track bar, then replots. Values outside 0 to Count-1 are ignored silently, so with no dates
    ''' the index stays -1. Setting SelectedIndex and Value here does not loop back, because
    ''' SelectionChangeCommitted and Scroll are raised only by user actions.
    ''' </summary>
    Friend Property DateIndex() As Integer
        Get
            Return m_DateIndex
        End Get
        Set(value As Integer)
            If value > -1 AndAlso value < Me.CompiledDatesList.Count Then
                DateSelectionBox.SelectedIndex = value
                DateSelectionTrackBar.Value = value
                m_DateIndex = value
                UpdatePlots()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rules as DateIndex. With no reference relation the list is empty, so every assignment
    ''' is ignored and the index stays -1.
    ''' </summary>
    Friend Property ReferenceDateIndex() As Integer
        Get
            Return m_refDateIndex
        End Get
        Set(value As Integer)
            If value > -1 AndAlso value < Me.ReferenceDatesList.Count Then
                ReferenceDateSelectionBox.SelectedIndex = value
                referenceDateTrackBar.Value = value
                m_refDateIndex = value
                UpdatePlots()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Built once on first read. If it is first read while there is no reference relation, it stays
    ''' an empty list even after a reference is added later.
    ''' </summary>
    Private ReadOnly Property ReferenceDatesList() As List(Of Date)
        Get
            If m_referenceDatesList Is Nothing Then
                If referenceDBFPR Is Nothing Then
                    m_referenceDatesList = New List(Of Date)
                Else
                    'we don't just return FPRdatapois because we want our own instance in case we sort it
                    m_referenceDatesList = New List(Of Date)(referenceDBFPR.FPRDatePoints)
                    m_referenceDatesList.Sort()
                End If
            End If
            Return m_referenceDatesList
        End Get

    End Property

    ''' <summary>
    ''' Built once on first read from every stored relation. Dates that occur in more than one
    ''' relation collapse to one entry and the result is sorted. For example, relations with dates
    ''' A, C and C, B give A, B, C. Relations added after the first read are not included.
    ''' </summary>
    Private ReadOnly Property CompiledDatesList() As List(Of Date)
        Get
            If m_CompiledDatesList Is Nothing Then
                m_CompiledDatesList = New List(Of Date)
                For Each xFPR As FUTURES.Core.DatabaseFlowPressureRelation In databaseFPRs
                    m_CompiledDatesList.AddRange(xFPR.FPRDatePoints)
                Next
                m_CompiledDatesList = m_CompiledDatesList.Distinct.ToList
                m_CompiledDatesList.Sort()
            End If
            Return m_CompiledDatesList
        End Get

    End Property

#End Region

#Region "New Methods and Subs"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Restores the last show-time choice before the date boxes are filled.
        DisplayTimeCheckBox.Checked = m_DisplayTime

        ' The tab order here is the tab order on screen; the charts must exist before the titles
        ' are set below.
        OilFPRTChart = AddNewChartTab("Oil")
        TotalGasFPRTChart = AddNewChartTab("Gas")
        WaterFPRTChart = AddNewChartTab("Water")
        LiftGasFPRTChart = AddNewChartTab("Lift Gas")
        LiftGasOilRateChart = AddNewChartTab("Lift Gas vs Oil Rate")
        SSTab1.SelectedIndex = 0
        SetChartHeadersAndAxisTitles()
        TitlePrefix = "Flow-Pressure Relations: "
    End Sub

    ''' <summary>
    ''' Axis units follow the unit system: sm³, ksm³ and bar when metric, stb, kscf and psi
    ''' otherwise. ChrW(179) is the superscript 3 character.
    ''' </summary>
    Protected Overrides Sub SetChartHeadersAndAxisTitles()
        Dim oilUnit As String
        Dim gasUnit As String
        Dim pressureUnit As String
        If IsMetricUnits() = True Then
            oilUnit = "sm" & ChrW(179)
            gasUnit = "ksm" & ChrW(179)
            pressureUnit = "bar"
        Else
            oilUnit = "stb"
            gasUnit = "kscf"
            pressureUnit = "psi"
        End If

        OilFPRTChart.Header.Text = "Oil"
        TotalGasFPRTChart.Header.Text = "Production/Injection Gas"
        WaterFPRTChart.Header.Text = "Water"
        LiftGasFPRTChart.Header.Text = "Lift Gas"
        LiftGasOilRateChart.Header.Text = "Lift Gas vs Oil Rate"

        OilFPRTChart.Axes.Bottom.Title.Text = "Rate [" & oilUnit & "/day]"
        WaterFPRTChart.Axes.Bottom.Title.Text = "Rate [" & oilUnit & "/day]"
        TotalGasFPRTChart.Axes.Bottom.Title.Text = "Rate [" & gasUnit & "/day]"
        LiftGasOilRateChart.Axes.Bottom.Title.Text = "Lift-Gas Rate [" & gasUnit & "/day]"
        LiftGasFPRTChart.Axes.Bottom.Title.Text = "Rate [" & gasUnit & "/day]"

        ' Every chart first gets a pressure left axis. The lift-gas-vs-oil chart is then
        ' overwritten with an oil-rate axis, so this order matters.
        For Each xChart As FUTURES.GUI.Charting.EvvezoTeeChart In ChartsInForm
            xChart.Axes.Left.Title.Text = "Pressure [" & pressureUnit & "]"
        Next
        LiftGasOilRateChart.Axes.Left.Title.Text = "Oil Rate [" & oilUnit & "/day]"
    End Sub

#End Region

#Region "Over-riding Base Class Functions"

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            ' The reference controls can only be used when a reference relation was added before
            ' load.
            If referenceDBFPR Is Nothing Then
                ReferenceDateCheckBox.Enabled = False
            Else
                ReferenceDateCheckBox.Enabled = True
            End If
            SetReferenceDateControlsEnabling(ReferenceDateCheckBox.Checked)

            ' The boxes must have their data sources before the index setters below assign
            ' SelectedIndex. ReferenceDateIndex is set first, and DateIndex = 0 is what triggers
            ' the first full UpdatePlots.
            InitializeDateSelectionBoxes()
            ReferenceDateIndex = 0 'setting to zeero in case there is no reference date
            DateIndex = 0
            MyBase.OnLoad(e)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub InitializeDateSelectionBoxes()
        FillDateSelectionBox()
        FillReferenceDateSelectionBox()
    End Sub

    ''' <summary>
    ''' Clearing DataSource before reassigning makes the combo rebind, for example after the
    ''' show-time toggle. The selection is then restored from DateIndex; -1 before load leaves
    ''' nothing selected.
    ''' </summary>
    Private Sub FillDateSelectionBox()
        DateSelectionBox.DataSource = Nothing
        If m_DisplayTime Then
            DateSelectionBox.DataSource = CompiledDatesList.ConvertAll(Of String)(Function(x) x.ToFUTUREStoredDateAndTimeFormat())
        Else
            DateSelectionBox.DataSource = CompiledDatesList.ConvertAll(Of String)(Function(x) x.ToFUTUREStoredDateFormat())
        End If
        With DateSelectionTrackBar
            .Minimum = 0
            .Maximum = CompiledDatesList.Count - 1
            .SmallChange = 1
            ' Integer division sets the page step to a tenth of the range, for example 25 dates
            ' give Maximum 24 and LargeChange 2. With fewer than 11 dates it is 0.
            .LargeChange = .Maximum \ 10
            .TickFrequency = .LargeChange
        End With
        DateSelectionBox.SelectedIndex = DateIndex
    End Sub

    Private Sub FillReferenceDateSelectionBox()
        ReferenceDateSelectionBox.DataSource = Nothing
        ' With no reference relation the reference box is left unbound and the track bar
        ' untouched.
        If referenceDBFPR IsNot Nothing Then
            If m_DisplayTime Then
                ReferenceDateSelectionBox.DataSource = ReferenceDatesList.ConvertAll(Of String)(Function(x) x.ToFUTUREStoredDateAndTimeFormat())
            Else
                ReferenceDateSelectionBox.DataSource = ReferenceDatesList.ConvertAll(Of String)(Function(x) x.ToFUTUREStoredDateFormat())
            End If
            With referenceDateTrackBar
                .Minimum = 0
                .Maximum = ReferenceDatesList.Count - 1
                .SmallChange = 1
                .LargeChange = .Maximum \ 10
                .TickFrequency = .LargeChange
            End With
            ReferenceDateSelectionBox.SelectedIndex = ReferenceDateIndex
        End If
    End Sub

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Builds a relation for entityName and plots it at the first entry of its FPRDatePoints. A
    ''' group run recurses into each VLP sub-run. The result is True if any run plotted. Because Or
    ''' does not short-circuit, every sub-run is still processed after the first success. Other run
    ''' types plot nothing and return False.
    ''' </summary>
    Public Function AddFlowPressureCurvesForOneEntityAtFirstDate(ByVal DBrun As FUTURES.Core.DatabaseRun,
                                                     ByVal entityName As String, ByVal plotAsReference As Boolean) As Boolean

        AddFlowPressureCurvesForOneEntityAtFirstDate = False
        If DBrun.RunType = DatabaseRun.RunTypes.VLPs Then
            Dim xDatabaseFPR As New FUTURES.Core.DatabaseFlowPressureRelation(DBrun, entityName)
            If xDatabaseFPR IsNot Nothing AndAlso xDatabaseFPR.FPRDatePoints.Count > 0 Then
                Dim xDate As Date = xDatabaseFPR.FPRDatePoints(0)
                AddFlowPressureCurvesForOneEntityAtFirstDate = AddFlowPressureCurvesForOneEntity(xDatabaseFPR, xDate, plotAsReference)
            End If
        ElseIf DBrun.RunType = DatabaseRun.RunTypes.FUTUREGroup Then
            For Each subRun As DatabaseRun In DBrun.GetSubRuns()
                If subRun.RunType = DatabaseRun.RunTypes.VLPs Then
                    AddFlowPressureCurvesForOneEntityAtFirstDate = AddFlowPressureCurvesForOneEntityAtFirstDate Or AddFlowPressureCurvesForOneEntityAtFirstDate(subRun, entityName, plotAsReference)
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Stores the relation, either as the reference or appended to the list, and draws its curves
    ''' for datePoint. A relation flagged NoDataFound is not stored; the user gets a message and
    ''' False is returned.
    ''' </summary>
    Public Function AddFlowPressureCurvesForOneEntity(ByVal FPRData As FUTURES.Core.DatabaseFlowPressureRelation,
                              ByVal datePoint As Date, ByVal plotAsReference As Boolean) As Boolean
        AddFlowPressureCurvesForOneEntity = False
        If Not FPRData.NoDataFound Then
            AddFlowPressureCurvesForOneEntity = True
            If plotAsReference Then
                referenceDBFPR = FPRData
            Else
                databaseFPRs.Add(FPRData)
            End If
            Dim lineWidth As Integer = 1 + (databaseFPRs.Count - 1) Mod 3
            AddFPRArraysToCharts(FPRData, lineWidth, datePoint, plotAsReference)
        Else
            AddFlowPressureCurvesForOneEntity = False
            EvvezoTaskDialog.EvvezoMessageBox.Show("There is not sufficient data in the database to create a plot for " & " " & FPRData.EntityName)
        End If
    End Function

    ''' <summary>
    ''' Draws one curve per data array, coloured by position: purple, red, blue, green, orange,
    ''' brown and turquoise for the first seven, and indigo for all after that. Arrays with
    ''' ShowBoundaryPressure also get a boundary-pressure curve in a shaded variant of the same
    ''' colour.
    ''' </summary>
    Private Sub AddFPRArraysToCharts(ByVal xDatabaseFPR As FUTURES.Core.DatabaseFlowPressureRelation, ByVal lineWidth As Integer, ByVal selectedDate As Date, ByVal plotAsReference As Boolean)

        Dim xFPRDataArrays As List(Of FUTURES.Core.FPRDataArray) = xDatabaseFPR.GetFPRDataArrays(selectedDate)

        Dim xColor As Color
        lineWidth = 2
        For ColorIndex As Integer = 0 To xFPRDataArrays.Count - 1
            Select Case ColorIndex
                Case 0
                    xColor = Color.Purple
                Case 1
                    xColor = Color.Red
                Case 2
                    xColor = Color.Blue
                Case 3
                    xColor = Color.Green
                Case 4
                    xColor = Color.Orange
                Case 5
                    xColor = Color.Brown
                Case 6
                    xColor = Color.Turquoise
                Case Else
                    xColor = Color.Indigo
            End Select
            AddCurveToCharts(xFPRDataArrays(ColorIndex), False, xColor, lineWidth, plotAsReference)
            If xFPRDataArrays(ColorIndex).ShowBoundaryPressure Then
                AddCurveToCharts(xFPRDataArrays(ColorIndex), True, FUTUREApplicationInGui.ShadeColor(xColor, -0.2F), lineWidth, plotAsReference)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Creates the series for one data array on the charts that match its flow type. The titles
    ''' built here, ChartSubString plus "_" or BoundarySubString plus the entity name, are what
    ''' UpdatePlots later rebuilds to find the series again, so both places must stay in step.
    ''' </summary>
    Private Sub AddCurveToCharts(ByVal xFPRDataArray As FUTURES.Core.FPRDataArray, ByVal plotBoundaryPressure As Boolean, ByVal curveColor As Color, ByVal lineWidth As Integer, ByVal plotAsReference As Boolean)

        With xFPRDataArray
            'We just want to label the series with entity, then make series
            Dim seriesLabel As String
            Dim profile As FUTURES.Core.DatabaseProductionProfile
            Dim lineStyle As DashStyle
            Dim curveTitle As String
            Dim yValuesArray As Double()

            ' A "*" prefix keeps a reference curve's series apart from a normal curve of the same
            ' entity.
            If plotAsReference Then curveTitle = "*" & .ParentDatabaseFPR.EntityName Else curveTitle = .ParentDatabaseFPR.EntityName

            If plotBoundaryPressure Then
                seriesLabel = .ChartSubString & .BoundarySubString & curveTitle
            Else
                seriesLabel = .ChartSubString & "_" & curveTitle
            End If

            profile = New FUTURES.Core.DatabaseProductionProfile(.ParentDatabaseFPR.ParentDBRun, False, False)
            profile.EntityName = curveTitle

            If plotBoundaryPressure Then
                yValuesArray = .BoundaryPressures(IsMetricUnits)
            Else
                yValuesArray = .JunctionPressures(IsMetricUnits)
            End If

            If plotAsReference Then lineStyle = DashStyle.Dash Else lineStyle = DashStyle.Solid

            ' Routing: OilGas goes only to the lift gas chart; OilGasVsLiftgas goes to the
            ' lift-gas-vs-oil chart, and only for the non-boundary curve; Oil, WaterGas and
            ' GasOnly go to the oil, gas and water charts. Boundary curves on those three charts
            ' are drawn as stairs.
            Select Case .FlowType
                Case FprFlowType.OilGas
                    AddFastLineToChart(LiftGasFPRTChart, .LiftGasPerOpDays(IsMetricUnits), yValuesArray,
                                    seriesLabel, curveColor, lineWidth,
                                    lineStyle, profile, xFPRDataArray.ParentDatabaseFPR, False)
                Case FprFlowType.OilGasVsLiftgas
                    If plotBoundaryPressure = False Then
                        Dim curveTitle2 As String = .FlowType.ToString & "-" & .CalcType & "_" & curveTitle
                        AddFastLineToChart(LiftGasOilRateChart, .LiftGasPerOpDays(IsMetricUnits), .OilPerOpDays(IsMetricUnits), curveTitle2, curveColor, lineWidth, lineStyle, profile, xFPRDataArray.ParentDatabaseFPR, False)
                    End If
                Case FprFlowType.Oil, FprFlowType.WaterGas, FprFlowType.GasOnly
                    AddFastLineToChart(OilFPRTChart, .OilPerOpDays(IsMetricUnits), yValuesArray, seriesLabel, curveColor, lineWidth, lineStyle, profile, xFPRDataArray.ParentDatabaseFPR, plotBoundaryPressure)
                    AddFastLineToChart(TotalGasFPRTChart, .TotalGasLessLiftGasPerOpDays(IsMetricUnits), yValuesArray, seriesLabel, curveColor, lineWidth, lineStyle, profile, xFPRDataArray.ParentDatabaseFPR, plotBoundaryPressure)
                    AddFastLineToChart(WaterFPRTChart, .WaterPerOpDays(IsMetricUnits), yValuesArray, seriesLabel, curveColor, lineWidth, lineStyle, profile, xFPRDataArray.ParentDatabaseFPR, plotBoundaryPressure)
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Returns Nothing without adding anything if either array is missing. Otherwise it adds the
    ''' line and ties its legend entry to the source relation, which FindSeriesInfoByTitle needs to
    ''' match it later. It also sets up the annotation points that UpdateFPRCurve moves.
    ''' </summary>
    Private Function AddFastLineToChart(ByVal chartToAddTo As FUTURES.GUI.Charting.EvvezoTeeChart, ByVal xValuesArray() As Double,
                                        ByVal Yvalues_Array() As Double, ByVal curveTitle As String,
                                        ByVal curveColor As Color, ByVal lineWidth As Integer, ByVal lineStyle As DashStyle,
                                        ByVal profile As FUTURES.Core.DatabaseProductionProfile,
                                        ByVal ParentDbFPR As FUTURES.Core.DatabaseFlowPressureRelation,
                                        ByVal UseStairs As Boolean) As FastLine

        If xValuesArray Is Nothing Or Yvalues_Array Is Nothing Then Return Nothing

        Dim newFastLine As FastLine = AddFastLineToChart(chartToAddTo, "Flow Rate", xValuesArray, Yvalues_Array, curveTitle,
                                                         curveColor, lineWidth, lineStyle, UseStairs, profile)

        Dim legendseries As LegendSeries = chartToAddTo.GetLegendSeriesFromTeeChartSeries(newFastLine)
        legendseries.SourceFlowPressureRelation = ParentDbFPR
        legendseries.SetUpAnnotationPoints()

        AddFastLineToChart = newFastLine
    End Function

    ''' <summary>
    ''' Hover text pairs each axis title with the nearest point's value in "#.0" format. For
    ''' example, 12.34 shows as 12.3 and 0.4 as .4, followed by the legend details on a new line.
    ''' </summary>
    Protected Overrides Function GetHoverTextForSeries(ByVal xSeries As Steema.TeeChart.Styles.Series,
                                           ByVal defaultText As String, ByVal closestIndex As Integer) As String

        Return xSeries.GetHorizAxis.Title.Text & "=" & xSeries.XValues(closestIndex).ToString("#.0") & "  " _
                & xSeries.GetVertAxis.Title.Text & "=" & xSeries.YValues(closestIndex).ToString("#.0") _
                & Environment.NewLine & xSeries.GetDetailsFromLegend(True)

    End Function

#End Region

#Region "Handles"

    ''' <summary>
    ''' SelectedIndex equals the date's position in CompiledDatesList, because the box is bound to
    ''' that list in the same order.
    ''' </summary>
    Private Sub DateSelectionBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateSelectionBox.SelectionChangeCommitted
        Try
            Me.DateIndex = DateSelectionBox.SelectedIndex
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ReferenceDateSelectionBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReferenceDateSelectionBox.SelectionChangeCommitted
        Try
            ReferenceDateIndex = ReferenceDateSelectionBox.SelectedIndex
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DateSelectionTrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateSelectionTrackBar.Scroll
        Try
            Me.DateIndex = DateSelectionTrackBar.Value
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub referenceDateTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles referenceDateTrackBar.Scroll
        Try
            ReferenceDateIndex = referenceDateTrackBar.Value
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Reloads every series for the selected date, and for the reference date when one is in use.
    ''' DBIndex -1 stands for the reference relation, and 0 upward for the list. Reference curves
    ''' use the reference date only when the check box is enabled, checked and an index is set;
    ''' otherwise they follow the current date.
    ''' </summary>
    Private Sub UpdatePlots()

        If DateIndex < 0 OrElse DateIndex >= CompiledDatesList.Count Then Exit Sub
        Dim currentDate As Date = CompiledDatesList(DateIndex)
        Dim refDate As Date
        If ReferenceDateCheckBox.Enabled AndAlso ReferenceDateCheckBox.Checked AndAlso ReferenceDateIndex > -1 Then
            refDate = ReferenceDatesList(ReferenceDateIndex)
        Else
            refDate = currentDate
        End If

        Dim FPRDate As Date
        Dim oilFactor, gasFactor, pressureFactor As Double
        ' These factors scale the production profile's values into the metric units shown on the
        ' axes; with field units they are 1. The FPR arrays are already converted by their own
        ' IsMetricUnits argument.
        If IsMetricUnits() = True Then
            oilFactor = 0.15898756717224713
            gasFactor = 0.028316819907857067
            pressureFactor = 0.06894744825494009
        Else
            oilFactor = 1
            gasFactor = 1
            pressureFactor = 1
        End If

        For DBIndex As Integer = -1 To databaseFPRs.Count - 1
            Dim FPRDataArrayList As List(Of FUTURES.Core.FPRDataArray)
            Dim profile As FUTURES.Core.DatabaseProductionProfile
            Dim dbTitle As String
            If DBIndex = -1 Then
                If referenceDBFPR Is Nothing Then Continue For
                FPRDataArrayList = referenceDBFPR.GetFPRDataArrays(refDate)
                FPRDate = refDate
                profile = referenceDBFPR.ProductionProfile
                dbTitle = "*" & referenceDBFPR.EntityName
            Else
                FPRDataArrayList = databaseFPRs(DBIndex).GetFPRDataArrays(currentDate)
                FPRDate = currentDate
                profile = databaseFPRs(DBIndex).ProductionProfile
                dbTitle = databaseFPRs(DBIndex).EntityName
                ' A normal relation with no data for this date is skipped, which leaves its series
                ' untouched.
                If FPRDataArrayList.Count = 0 Then Continue For
            End If

            Dim hasProfile As Boolean, profileIndex As Integer, plottingLine As Boolean
            Dim curveTitle As String, pressureArray As Double(), oilRate As Double, pressure As Double
            ' The annotation point needs a profile with data. profileIndex is the index the helper
            ' finds in the profile's DatesArray for FPRDate.
            If profile IsNot Nothing AndAlso profile.NoDataFound = False Then
                hasProfile = True
                profileIndex = FUTURES.Core.Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(profile.DatesArray, FPRDate, False)
            Else
                hasProfile = False
            End If

            For ArrayIndex As Integer = 0 To FPRDataArrayList.Count - 1
                With FPRDataArrayList(ArrayIndex)
                    ' Only oil-type flows get an operating-point marker. For the others both
                    ' coordinates are NaN, which UpdateFPRCurve treats as "leave the annotation
                    ' alone".
                    If hasProfile And (.FlowType = FprFlowType.Oil Or .FlowType = FprFlowType.OilGas Or .FlowType = FprFlowType.OilGasVsLiftgas) Then
                        plottingLine = True
                    Else
                        plottingLine = False
                        oilRate = Double.NaN
                        pressure = Double.NaN
                    End If
                    curveTitle = .ChartSubString & "_" & dbTitle
                    pressureArray = .JunctionPressures(IsMetricUnits)
                    ' oilRate is reused as the x value for each chart in turn: oil, then
                    ' production gas, water and lift gas rates, all with the same profile pressure
                    ' as y.
                    If plottingLine Then
                        pressure = profile.ReservoirOrInPressure(profileIndex) * pressureFactor
                        oilRate = profile.Oil.RatePerProductionDay(profileIndex) * oilFactor
                    End If
                    UpdateFPRCurve(OilFPRTChart, curveTitle, .OilPerOpDays(IsMetricUnits), pressureArray, .ParentDatabaseFPR, oilRate, pressure)
                    If plottingLine Then
                        oilRate = profile.ProdGas.RatePerProductionDay(profileIndex) * gasFactor
                    End If
                    UpdateFPRCurve(TotalGasFPRTChart, curveTitle, .TotalGasLessLiftGasPerOpDays(IsMetricUnits), pressureArray, .ParentDatabaseFPR, oilRate, pressure)
                    If plottingLine Then
                        oilRate = profile.Water.RatePerProductionDay(profileIndex) * oilFactor
                    End If
                    UpdateFPRCurve(WaterFPRTChart, curveTitle, .WaterPerOpDays(IsMetricUnits), pressureArray, .ParentDatabaseFPR, oilRate, pressure)
                    If plottingLine Then
                        oilRate = profile.LiftGas.RatePerProductionDay(profileIndex) * gasFactor
                    End If
                    UpdateFPRCurve(LiftGasFPRTChart, curveTitle, .LiftGasPerOpDays(IsMetricUnits), pressureArray, .ParentDatabaseFPR, oilRate, pressure)

                    If .ShowBoundaryPressure Then
                        Dim boundaryPressureArray As Double() = .BoundaryPressures(IsMetricUnits)
                        curveTitle = .ChartSubString & .BoundarySubString & dbTitle
                        ' Boundary curves never move an annotation, so both coordinates are forced
                        ' to NaN.
                        oilRate = Double.NaN : pressure = Double.NaN
                        UpdateFPRCurve(OilFPRTChart, curveTitle, .OilPerOpDays(IsMetricUnits), boundaryPressureArray, .ParentDatabaseFPR, oilRate, pressure)
                        UpdateFPRCurve(TotalGasFPRTChart, curveTitle, .TotalGasLessLiftGasPerOpDays(IsMetricUnits), boundaryPressureArray, .ParentDatabaseFPR, oilRate, pressure)
                        UpdateFPRCurve(WaterFPRTChart, curveTitle, .WaterPerOpDays(IsMetricUnits), boundaryPressureArray, .ParentDatabaseFPR, oilRate, pressure)
                        UpdateFPRCurve(LiftGasFPRTChart, curveTitle, .LiftGasPerOpDays(IsMetricUnits), boundaryPressureArray, .ParentDatabaseFPR, oilRate, pressure)
                    End If

                    curveTitle = .ChartSubString & "_" & dbTitle
                    ' On the lift-gas-vs-oil chart the marker is lift-gas rate against oil rate,
                    ' so the pressure variable carries the oil rate here. Without a profile both
                    ' values are still NaN from above.
                    If plottingLine Then
                        oilRate = profile.LiftGas.RatePerProductionDay(profileIndex) * gasFactor
                        pressure = profile.Oil.RatePerProductionDay(profileIndex) * oilFactor
                    End If
                    UpdateFPRCurve(LiftGasOilRateChart, curveTitle, .LiftGasPerOpDays(IsMetricUnits), .OilPerOpDays(IsMetricUnits), .ParentDatabaseFPR, oilRate, pressure)
                End With

            Next
        Next
        ' Only the visible chart is redrawn here.
        ActiveChart.Refresh()
    End Sub

    ''' <summary>
    ''' Passes the new arrays to the series matching the title and source relation, and does nothing
    ''' if there is none. The annotation is replaced only when both coordinates are numbers and the
    ''' series has an annotation list; otherwise the previous marker stays.
    ''' </summary>
    Private Sub UpdateFPRCurve(ByVal chartToUpdate As FUTURES.GUI.Charting.EvvezoTeeChart, ByVal seriesTitle As String, ByVal xValuesArray() As Double, ByVal yValuesArray() As Double, ByVal SourceDatabaseFPR As FUTURES.Core.DatabaseFlowPressureRelation, ByVal AnnotationX As Double, ByVal AnnotationY As Double)

        Dim seriesToUpdate As FUTURES.GUI.Charting.LegendSeries = FindSeriesInfoByTitle(chartToUpdate, seriesTitle, SourceDatabaseFPR)
        If seriesToUpdate IsNot Nothing Then
            seriesToUpdate.ChartSeries.Add(xValuesArray, yValuesArray, False)
            If Not (Double.IsNaN(AnnotationX) Or Double.IsNaN(AnnotationY) Or seriesToUpdate.AnnotationPoints Is Nothing) Then
                seriesToUpdate.AnnotationPoints.Clear()
                seriesToUpdate.AnnotationPoints.Add(AnnotationX, AnnotationY)
            End If
        End If

    End Sub


    ''' <summary>
    ''' The match needs the same title and the same relation instance (Is), so equal entity names
    ''' from different runs do not collide. The first match wins, and Nothing means no series.
    ''' </summary>
    Private Function FindSeriesInfoByTitle(ByVal chartToSearch As FUTURES.GUI.Charting.EvvezoTeeChart, ByVal seriesTitle As String, ByVal SourceDatabaseFPR As FUTURES.Core.DatabaseFlowPressureRelation) As FUTURES.GUI.Charting.LegendSeries

        For Each xpointSeries As FUTURES.GUI.Charting.LegendSeries In chartToSearch.ListOfLegendSeries
            If xpointSeries.ChartSeries.Title = seriesTitle And xpointSeries.SourceFlowPressureRelation Is SourceDatabaseFPR Then
                Return xpointSeries
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' The reference date is only honoured while this box is checked, so the plots are rebuilt on
    ''' each toggle.
    ''' </summary>
    Private Sub ReferenceDateCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReferenceDateCheckBox.CheckedChanged
        Try
            SetReferenceDateControlsEnabling(ReferenceDateCheckBox.Checked)
            UpdatePlots()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SetReferenceDateControlsEnabling(ByVal isEnabled As Boolean)
        ReferenceDateSelectionBox.Enabled = isEnabled
        referenceDateTrackBar.Enabled = isEnabled
    End Sub

    ''' <summary>
    ''' Ignored while m_Initialising is set. Otherwise the new choice is kept in the shared field
    ''' and both boxes are rebound with the new text format, keeping their current indexes.
    ''' </summary>
    Private Sub DisplayTimeCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayTimeCheckBox.CheckedChanged
        Try
            If m_Initialising Then Exit Sub
            m_DisplayTime = DisplayTimeCheckBox.Checked
            InitializeDateSelectionBoxes()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

End Class
