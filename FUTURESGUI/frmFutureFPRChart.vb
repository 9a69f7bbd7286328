' Shows flow-pressure relation curves for one or more entities on five chart tabs: oil, gas,
' water, lift gas, and lift gas against oil rate. An optional reference entity is drawn dotted,
' and its series titles start with an asterisk. Callers add curves through
' AddFlowPressureCurvesForOneEntityAtFirstDate or AddFlowPressureCurvesForOneEntity before the
' form loads; these store each relation and create one titled series per data array and chart. On
' load the date lists are compiled from the stored relations, the combo boxes and track bars are
' filled, and setting the date indexes runs UpdatePlots. UpdatePlots finds each series again by
' title and source relation, then reloads its points and production annotation.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Steema.TeeChart.Styles
Imports FUTURES.GUI.Charting
Imports FUTURES.Core.Extensions
Imports FUTUREThemeWinForms

Friend Class frmFutureFPRChart
    Inherits frmFutureBaseChart

    Private Const refPW As Integer = 2

    ''' <summary>
    ''' Not read or written anywhere else in this class.
    ''' </summary>
    Private m_ReadBeforeDatabaseWriteCompleted As Boolean = False
    ''' <summary>
    ''' Non-reference relations in the order they were added; UpdatePlots walks this list by index
    ''' after handling the reference.
    ''' </summary>
    Private databaseFPRs As List(Of FUTURES.Core.DatabaseFlowPressureRelation) = _
        New List(Of FUTURES.Core.DatabaseFlowPressureRelation)()
    ''' <summary>
    ''' The single reference relation; adding another reference replaces it, and Nothing disables
    ''' the reference checkbox on load.
    ''' </summary>
    Private referenceDBFPR As FUTURES.Core.DatabaseFlowPressureRelation

    Private m_CompiledDatesList As List(Of Date) ' All dates for reference and "current" production list, unique and sorted
    Private m_referenceDatesList As List(Of Date) 'All dates for Reference production List
    ''' <summary>
    ''' -1 means no current date is selected yet, which makes UpdatePlots return without drawing.
    ''' </summary>
    Private m_DateIndex As Integer = -1
    Private m_refDateIndex As Integer = -1
    Private WithEvents OilFPRTChart As EvvezoTeeChart
    Private WithEvents TotalGasFPRTChart As EvvezoTeeChart
    Private WithEvents WaterFPRTChart As EvvezoTeeChart
    Private WithEvents LiftGasFPRTChart As EvvezoTeeChart
    Private WithEvents LiftGasOilRateChart As EvvezoTeeChart
    ''' <summary>
    ''' Shared, so the show-time choice carries over to every later instance of this form; the
    ''' constructor copies it into the checkbox.
    ''' </summary>
    Private Shared m_DisplayTime As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DisplayTimeCheckBox.Checked = m_DisplayTime

        ' The charts must exist before SetChartHeadersAndAxisTitles runs below, because it
        ' dereferences each one.
        OilFPRTChart = AddNewChartTab("Oil")
        TotalGasFPRTChart = AddNewChartTab("Gas")
        WaterFPRTChart = AddNewChartTab("Water")
        LiftGasFPRTChart = AddNewChartTab("Lift Gas")
        LiftGasOilRateChart = AddNewChartTab("Lift Gas vs Oil Rate")
        ' Opens on the first tab added, the oil chart.
        SSTab1.SelectedIndex = 0

        SetChartHeadersAndAxisTitles()
        TitlePrefix = "Flow-Pressure Relations: "
    End Sub

    Protected Overrides Sub SetChartHeadersAndAxisTitles()
        ' Initialize charts and grids
        With Me
            Dim VolUnits As String
            Dim volGasUnits As String
            Dim pressUnits As String

            ' Volume, gas and pressure unit labels switch together, so all axis titles always show
            ' one unit system.
            If IsMetricUnits Then
                VolUnits = "sm³"
                volGasUnits = "ksm³"
                pressUnits = "bar"
            Else 'Field Units
                VolUnits = "stb"
                volGasUnits = "kscf"
                pressUnits = "psi"
            End If

            .OilFPRTChart.Header.Text = "Oil"
            .TotalGasFPRTChart.Header.Text = "Production/Injection Gas"
            .WaterFPRTChart.Header.Text = "Water"
            .LiftGasFPRTChart.Header.Text = "Lift Gas"
            .LiftGasOilRateChart.Header.Text = "Lift Gas vs Oil Rate"

            .OilFPRTChart.Axes.Bottom.Title.Text = "Rate [" & VolUnits & "/day]"
            .WaterFPRTChart.Axes.Bottom.Title.Text = "Rate [" & VolUnits & "/day]"
            .TotalGasFPRTChart.Axes.Bottom.Title.Text = "Rate [" & volGasUnits & "/day]"
            Me.LiftGasOilRateChart.Axes.Bottom.Title.Text = "Lift-Gas Rate [" & volGasUnits & "/day]"
            .LiftGasFPRTChart.Axes.Bottom.Title.Text = "Rate [" & volGasUnits & "/day]"

            ' Every chart gets a pressure title on its left axis first; the lift-gas-vs-oil chart
            ' is overwritten afterwards because its vertical axis shows oil rate, so this order
            ' matters.
            For Each Chart As EvvezoTeeChart In Me.ChartsInForm
                Chart.Axes.Left.Title.Text = "Pressure [" & pressUnits & "]"
            Next

            Me.LiftGasOilRateChart.Axes.Left.Title.Text = "Oil Rate [" & VolUnits & "/day]"
        End With
    End Sub

    ''' <summary>
    ''' Index into CompiledDatesList for the current (non-reference) curves.
    ''' </summary>
    Friend Property DateIndex() As Integer
        Get
            Return Me.m_DateIndex
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range values are ignored, including -1 from an empty combo box and 0 when no
            ' dates exist, so the plots are left as they are. A valid value syncs the combo box
            ' and track bar before replotting.
            If (Value > -1) AndAlso (Value < Me.CompiledDatesList.Count) Then
                Me.DateSelectionBox.SelectedIndex = Value
                DateSelectionTrackBar.Value = Value
                Me.m_DateIndex = Value
                UpdatePlots()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Index into ReferenceDatesList; it is only used for plotting when the reference checkbox is
    ''' enabled and checked.
    ''' </summary>
    Friend Property ReferenceDateIndex() As Integer
        Get
            Return m_refDateIndex
        End Get
        Set(ByVal Value As Integer)
            ' Same guard as DateIndex. With no reference relation the list is empty, so every
            ' value is ignored and the index stays -1.
            If (Value > -1) AndAlso (Value < ReferenceDatesList.Count) Then
                Me.ReferenceDateSelectionBox.SelectedIndex = Value
                ReferenceDateTrackBar.Value = Value
                Me.m_refDateIndex = Value
                UpdatePlots()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Built lazily on first read and cached. It is empty when there is no reference, and otherwise
    ''' holds a sorted copy of the reference's dates.
    ''' </summary>
    Private ReadOnly Property ReferenceDatesList() As List(Of Date)
        Get
            If m_referenceDatesList Is Nothing Then
                If referenceDBFPR Is Nothing Then
                    m_referenceDatesList = New List(Of Date)
                Else
                    m_referenceDatesList = New List(Of Date)(referenceDBFPR.FPRDatePoints)
                    m_referenceDatesList.Sort()
                End If
            End If
            Return m_referenceDatesList
        End Get
    End Property
    ''' <summary>
    ''' Built once on first read and not rebuilt, so every non-reference relation must be added
    ''' before the date boxes are filled on load. Dates from all relations are merged; for example,
    ''' {Jan, Mar} and {Mar, Feb} become {Jan, Feb, Mar}.
    ''' </summary>
    Private ReadOnly Property CompiledDatesList() As List(Of Date)
        Get
            If m_CompiledDatesList Is Nothing Then
                m_CompiledDatesList = New List(Of Date) ' All dates for reference and "current" production list, unique and sorted
                For Each databaseFPR As FUTURES.Core.DatabaseFlowPressureRelation In databaseFPRs
                    m_CompiledDatesList.AddRange(databaseFPR.FPRDatePoints)
                Next
                m_CompiledDatesList = m_CompiledDatesList.Distinct.ToList
                m_CompiledDatesList.Sort()
            End If
            Return m_CompiledDatesList
        End Get
    End Property

    Private Sub FillDateSelectionBox()
        ' Clearing the source first lets the box rebind when the display format changes.
        Me.DateSelectionBox.DataSource = Nothing
        If m_DisplayTime Then
            ' Each date is turned into a display string in the same order as CompiledDatesList, so
            ' list positions and combo indexes match.
            Me.DateSelectionBox.DataSource = Me.CompiledDatesList.ConvertAll(Of String)(AddressOf ToFUTUREStoredDateAndTimeFormat)
        Else
            Me.DateSelectionBox.DataSource = Me.CompiledDatesList.ConvertAll(Of String)(AddressOf ToFUTUREStoredDateFormat)
        End If

        With Me.DateSelectionTrackBar
            .Minimum = 0
            .Maximum = Me.CompiledDatesList.Count - 1
            .SmallChange = 1
            ' Integer division: 25 dates give Maximum 24 and LargeChange 2, and fewer than 11
            ' dates give LargeChange 0.
            .largeChange = .Maximum \ 10
        End With
        ' Restores the current selection after rebinding; on the first fill DateIndex is still -1,
        ' so nothing is selected.
        Me.DateSelectionBox.SelectedIndex = Me.DateIndex
    End Sub
    Private Sub FillReferenceDateSelectionBox()
        Me.ReferenceDateSelectionBox.DataSource = Nothing
        ' With no reference the box is left unbound and the track bar keeps its old range.
        If referenceDBFPR Is Nothing Then Exit Sub
        If m_DisplayTime Then
            Me.ReferenceDateSelectionBox.DataSource = Me.ReferenceDatesList.ConvertAll(Of String)(AddressOf ToFUTUREStoredDateAndTimeFormat)
        Else
            Me.ReferenceDateSelectionBox.DataSource = Me.ReferenceDatesList.ConvertAll(Of String)(AddressOf ToFUTUREStoredDateFormat)
        End If
        With Me.ReferenceDateTrackBar
            .Minimum = 0
            .Maximum = ReferenceDatesList.Count - 1
            .SmallChange = 1
            .largeChange = .Maximum \ 10
        End With
        Me.ReferenceDateSelectionBox.SelectedIndex = ReferenceDateIndex
    End Sub

    ''' <summary>
    ''' The index setters must run after the boxes are filled, because they set SelectedIndex on the
    ''' bound lists. The reference index is set first: its UpdatePlots call returns early while
    ''' DateIndex is -1, and setting DateIndex to 0 then draws both sets of curves in one pass.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        With Me
            Try
                ' A checked but disabled reference checkbox still turns the reference date
                ' controls on below, while UpdatePlots ignores it because of the Enabled test.
                If Me.referenceDBFPR Is Nothing Then .ReferenceDateCheckBox.Enabled = False Else .ReferenceDateCheckBox.Enabled = True
                SetReferenceDateControlsEnabling(Me.ReferenceDateCheckBox.Checked)

                .InitializeDateSelectionBoxes()

                .ReferenceDateIndex = 0
                .DateIndex = 0

                MyBase.OnLoad(e)
            Catch ex As Exception
                ErrorsFromGUI(True, ex, "", Nothing)
            End Try
        End With
    End Sub

    Private Sub InitializeDateSelectionBoxes()
        FillDateSelectionBox()
        FillReferenceDateSelectionBox()
    End Sub

    ''' <summary>
    ''' Forecast runs build a relation for the entity and plot it at the first entry of its
    ''' FPRDatePoints. Model runs recurse into each forecast sub-run; any other run type returns
    ''' False.
    ''' </summary>
    Public Function AddFlowPressureCurvesForOneEntityAtFirstDate(ByVal DBrun As FUTURES.Core.DatabaseRun, ByVal entityName As String, ByVal plotAsReference As Boolean) As Boolean
        Dim dataFound As Boolean = False
        If DBrun.RunType = Core.DatabaseRun.RunTypes.Forecast Then
            With DBrun
                Dim fpr As New Core.DatabaseFlowPressureRelation(DBrun, entityName)
                If fpr IsNot Nothing Then
                    If fpr.FPRDatePoints.Count > 0 Then
                        Dim datePoint As Date = fpr.FPRDatePoints(0)
                        dataFound = AddFlowPressureCurvesForOneEntity(fpr, datePoint, plotAsReference)
                    Else
                        'No data was found for this entity
                    End If
                End If
            End With
        ElseIf DBrun.RunType = Core.DatabaseRun.RunTypes.Model Then
            For Each subRun As FUTURES.Core.DatabaseRun In DBrun.GetSubRuns()
                If subRun.RunType = Core.DatabaseRun.RunTypes.Forecast Then
                    ' VB Or evaluates both sides, so every forecast sub-run is still added after
                    ' one has already returned True.
                    dataFound = dataFound Or AddFlowPressureCurvesForOneEntityAtFirstDate(subRun, entityName, plotAsReference)
                End If
            Next
        End If
        Return dataFound
    End Function

    ''' <summary>
    ''' Returns True and keeps the relation only when it has data. Otherwise it shows a message and
    ''' stores nothing, so such an entity never appears in the date lists.
    ''' </summary>
    Public Function AddFlowPressureCurvesForOneEntity(ByVal FPRData As Core.DatabaseFlowPressureRelation, ByVal datePoint As Date, ByVal plotAsReference As Boolean) As Boolean
        Dim dataFound As Boolean = False
        With FPRData
            If Not .NoDataFound Then
                dataFound = True
                If plotAsReference Then
                    ' A reference replaces any earlier one rather than being appended, so only one
                    ' reference is ever plotted.
                    referenceDBFPR = FPRData
                Else
                    databaseFPRs.Add(FPRData)
                End If
                Dim lineWidthForPlot As Integer = 1 + (databaseFPRs.Count - 1) Mod 3
                AddFPRArraysToCharts(FPRData, lineWidthForPlot, datePoint, plotAsReference)
            Else
                dataFound = False
                EvvezoTaskDialog.EvvezoMessageBox.Show("There is not sufficient data in the database to create a plot for  " & FPRData.EntityName)
            End If

        End With
        Return dataFound
    End Function

    ''' <summary>
    ''' Creates the series with points for selectedDate. Later date changes reuse these series
    ''' through UpdatePlots, so the set of arrays returned here fixes which series exist.
    ''' </summary>
    Private Sub AddFPRArraysToCharts(ByVal xDatabaseFPR As Core.DatabaseFlowPressureRelation, _
    ByVal lineWidth As Integer, ByVal selectedDate As Date, _
    ByVal plotAsReference As Boolean)
        Dim i As Integer
        Dim curveColor As System.Drawing.Color
        Dim XYarrayList As List(Of Core.FPRDataArray)
        XYarrayList = xDatabaseFPR.GetFPRDataArrays(selectedDate)
        lineWidth = 2
        For i = 0 To XYarrayList.Count - 1
            Dim XYarray As Core.FPRDataArray = XYarrayList(i)
            ' Colours follow the array's position in the list; arrays beyond the seventh all share
            ' indigo.
            Select Case i
                Case 0 : curveColor = Color.Purple
                Case 1 : curveColor = Color.Red
                Case 2 : curveColor = Color.Blue
                Case 3 : curveColor = Color.Green
                Case 4 : curveColor = Color.Orange
                Case 5 : curveColor = Color.Brown
                Case 6 : curveColor = Color.Turquoise
                Case Else : curveColor = Color.Indigo
            End Select
            AddCurveToCharts(XYarray, False, curveColor, lineWidth, plotAsReference)
            ' The boundary curve gets its own series, with a shade of the same colour computed
            ' with factor -0.2.
            If XYarray.ShowBoundaryPressure Then
                AddCurveToCharts(XYarray, True, FUTUREApplicationInGui.ShadeColor(curveColor, -0.2F), lineWidth, plotAsReference)
            End If
        Next
    End Sub

    Private Sub AddCurveToCharts(ByVal xFPRDataArray As FUTURES.Core.FPRDataArray, _
                                    ByVal plotBoundaryPressure As Boolean, _
                                    ByVal curveColor As System.Drawing.Color, _
                                    ByVal lineWidth As Integer, ByVal plotAsReference As Boolean)

        Dim ChartSeriesTitle As String
        Dim EntityTitle As String
        Dim Profile As FUTURES.Core.DatabaseProductionProfile

        With xFPRDataArray
            If plotAsReference Then
                ' The asterisk prefix must match the EntityName that UpdatePlots builds for the
                ' reference, or the series lookup there finds nothing.
                EntityTitle = "*" & .ParentDatabaseFPR.EntityName
            Else
                EntityTitle = .ParentDatabaseFPR.EntityName
            End If
            If plotBoundaryPressure Then
                ' Boundary series join the sub-strings directly, while junction series use "_".
                ' The two titles therefore differ, and UpdatePlots rebuilds each one the same way.
                ChartSeriesTitle = .ChartSubString & .BoundarySubString & EntityTitle
            Else
                ChartSeriesTitle = .ChartSubString & "_" & EntityTitle
            End If

            ' A profile is created from the relation's run and passed to every series added below.
            Profile = New Core.DatabaseProductionProfile(.ParentDatabaseFPR.ParentDBRun, False, False)
            Profile.EntityName = EntityTitle
            Dim PressureArray() As Double
            If plotBoundaryPressure Then
                PressureArray = .BoundaryPressures(IsMetricUnits)
            Else
                PressureArray = .JunctionPressures(IsMetricUnits)
            End If

            Dim myDashStyle As Steema.TeeChart.Drawing.DashStyle
            ' Reference curves are dotted and current curves solid, so they can be told apart at
            ' the same colour.
            If plotAsReference Then
                myDashStyle = Steema.TeeChart.Drawing.DashStyle.Dot
            Else
                myDashStyle = Steema.TeeChart.Drawing.DashStyle.Solid
            End If

            ' The flow type decides which chart tabs receive the curve; Pipe, Reservoir and
            ' Manifold curves go to the oil, gas and water charts at once.
            Select Case .FlowType
                Case Core.FprFlowType.LiftGasBhp
                    AddFastLineToChart(Me.LiftGasFPRTChart, _
                        .LiftGasPerOpDays(IsMetricUnits), _
                        PressureArray, _
                        ChartSeriesTitle, curveColor, lineWidth, _
                        myDashStyle, Profile, _
                        xFPRDataArray.ParentDatabaseFPR, _
                        False)

                Case Core.FprFlowType.LiftGasOilRate
                    ' The lift-gas-vs-oil chart has no pressure axis, so no boundary curve is
                    ' drawn there.
                    If plotBoundaryPressure Then Exit Select
                    ' This title is built from the flow type and calculation type rather than from
                    ' ChartSubString.
                    Dim oilLiftGasTitle As String = .FlowType.ToString & "-" & .CalcType & "_" & EntityTitle
                    AddFastLineToChart(Me.LiftGasOilRateChart, _
                        .LiftGasPerOpDays(IsMetricUnits), _
                        .OilPerOpDays(IsMetricUnits), _
                        oilLiftGasTitle, curveColor, lineWidth, _
                        myDashStyle, Profile, _
                        xFPRDataArray.ParentDatabaseFPR, _
                        False)

                Case Core.FprFlowType.Pipe, Core.FprFlowType.Reservoir, _
                    Core.FprFlowType.Manifold
                    ' The last argument draws boundary-pressure curves as stairs and junction
                    ' curves as plain lines.
                    AddFastLineToChart(Me.OilFPRTChart, _
                        .OilPerOpDays(IsMetricUnits), _
                        PressureArray, _
                        ChartSeriesTitle, curveColor, lineWidth, _
                        myDashStyle, Profile, xFPRDataArray.ParentDatabaseFPR, _
                        plotBoundaryPressure)

                    AddFastLineToChart(Me.TotalGasFPRTChart, _
                        .TotalGasLessLiftGasPerOpDays(IsMetricUnits), _
                        PressureArray, _
                        ChartSeriesTitle, curveColor, lineWidth, _
                        myDashStyle, Profile, xFPRDataArray.ParentDatabaseFPR, _
                        plotBoundaryPressure)

                    AddFastLineToChart(Me.WaterFPRTChart, _
                        .WaterPerOpDays(IsMetricUnits), _
                        PressureArray, _
                        ChartSeriesTitle, curveColor, lineWidth, _
                        myDashStyle, Profile, xFPRDataArray.ParentDatabaseFPR, _
                        plotBoundaryPressure)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Both arrays must be present; otherwise no series is created and Nothing is returned.
    ''' </summary>
    Private Overloads Function AddFastLineToChart( _
                            ByVal chartToAddTo As EvvezoTeeChart, _
                            ByVal xValuesArray() As Double, _
                            ByVal Yvalues_Array() As Double, _
                            ByVal curveTitle As String, _
                            ByVal curveColor As Color, _
                            ByVal lineWidth As Integer, _
                            ByVal lineStyle As Steema.TeeChart.Drawing.DashStyle, _
                            ByVal profile As Core.DatabaseProductionProfile, _
                            ByVal ParentDbFPR As Core.DatabaseFlowPressureRelation, _
                            ByVal UseStairs As Boolean) As FastLine
        ' This routine adds a line to a chart with a linestyle specific for each date of a temporal variable
        If (xValuesArray Is Nothing) Or (Yvalues_Array Is Nothing) Then Return Nothing

        Dim curve As FastLine = AddFastLineToChart(chartToAddTo, _
                                "Flow Rate", _
                                xValuesArray, _
                                Yvalues_Array, _
                                curveTitle, _
                                curveColor, _
                                lineWidth, _
                                lineStyle, _
                                UseStairs, _
                                profile)

        ' Linking the legend entry to its relation lets FindSeriesInfoByTitle tell apart series
        ' with the same title from different relations.
        Dim thisLegendSeries As LegendSeries = chartToAddTo.GetLegendSeriesFromTeeChartSeries(curve)
        thisLegendSeries.SourceFlowPressureRelation = ParentDbFPR
        thisLegendSeries.SetUpAnnotationPoints()
        Return curve
    End Function

    Protected Overrides Function GetHoverTextForSeries(ByVal xSeries As Steema.TeeChart.Styles.Series, ByVal defaultText As String, ByVal closestIndex As Integer) As String
        ' Values are formatted with "#.0", so 1234.56 shows as 1234.6 and 0.5 as .5.
        Return xSeries.GetHorizAxis.Title.Text & "=" & xSeries.XValues(closestIndex).ToString("#.0") & _
               "  " & xSeries.GetVertAxis.Title.Text & "=" & xSeries.YValues(closestIndex).ToString("#.0") & Environment.NewLine & xSeries.GetDetailsFromLegend(True)
    End Function


    Private Sub DateSelectionBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DateSelectionBox.SelectionChangeCommitted
        With Me
            Try
                ' A user choice goes through the DateIndex setter, which keeps the track bar in
                ' step and replots.
                .DateIndex = .DateSelectionBox.SelectedIndex
            Catch ex As Exception
                ErrorsFromGUI(True, ex, "", Nothing)
            End Try
        End With
    End Sub
    Private Sub ReferenceDateSelectionBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles ReferenceDateSelectionBox.SelectionChangeCommitted
        With Me
            Try
                ' Like the current-date box, this routes through the setter so the reference track
                ' bar stays in step.
                .ReferenceDateIndex = .ReferenceDateSelectionBox.SelectedIndex
            Catch ex As Exception
                ErrorsFromGUI(True, ex, "", Nothing)
            End Try
        End With
    End Sub

    Private Sub DateSelectionTrackBar_UserValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DateSelectionTrackBar.UserValueChanged
        With Me
            Try
                ' The track bar and combo box share one index range, so the track value is used
                ' directly as DateIndex.
                .DateIndex = .DateSelectionTrackBar.Value
            Catch ex As Exception
                ErrorsFromGUI(True, ex, "", Nothing)
            End Try
        End With
    End Sub

    Private Sub referenceDateTrackBar_UserValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReferenceDateTrackBar.UserValueChanged
        With Me
            Try
                ' The track value is used directly as ReferenceDateIndex.
                .ReferenceDateIndex = .ReferenceDateTrackBar.Value
            Catch ex As Exception
                ErrorsFromGUI(True, ex, "", Nothing)
            End Try
        End With
    End Sub

    Private Sub UpdatePlots()
        With Me
            ' Nothing is drawn before a current date has been chosen.
            If DateIndex < 0 Then Exit Sub
            Dim focusDate As Date = CompiledDatesList(DateIndex)
            Dim focusRefDate As Date
            ' Without an enabled, checked reference control and a valid index, the reference
            ' curves follow the current date.
            If ReferenceDateCheckBox.Enabled AndAlso ReferenceDateCheckBox.Checked AndAlso ReferenceDateIndex > -1 Then 'Compared to the reference case
                focusRefDate = ReferenceDatesList(ReferenceDateIndex)
            Else
                focusRefDate = focusDate
            End If
            Dim focusDateToPlot As Date

            Dim oilFactor As Double
            Dim pObstructionToThisDiaDrop As Double
            Dim gasFactor As Double
            Dim pressureFactor As Double
            ' These factors scale the production profile's rates and pressures for metric display;
            ' in field units they are 1, so profile values pass through unchanged.
            If IsMetricUnits Then
                oilFactor = 0.15898756717224713
                gasFactor = 0.028316819907857067
                pressureFactor = 0.06894744825494009
            Else
                oilFactor = 1.0
                gasFactor = 1.0
                pressureFactor = 1.0

            End If
            Dim iEntity As Integer
            ' Index -1 stands for the reference relation, so it is refreshed before the current
            ' ones.
            For iEntity = -1 To Me.databaseFPRs.Count - 1
                Dim XYarray As Core.FPRDataArray
                Dim FPRDataArrays As List(Of Core.FPRDataArray)
                Dim DoProductionPointCheck As Boolean
                Dim ProductionIndex As Integer
                Dim ProfileForProduction As Core.DatabaseProductionProfile
                Dim EntityName As String
                If iEntity = -1 Then
                    'Plot the reference case 
                    If referenceDBFPR Is Nothing Then Continue For
                    FPRDataArrays = referenceDBFPR.GetFPRDataArrays(focusRefDate)
                    focusDateToPlot = focusRefDate
                    ProfileForProduction = referenceDBFPR.ProductionProfile
                    EntityName = "*" & referenceDBFPR.EntityName
                Else
                    FPRDataArrays = databaseFPRs(iEntity).GetFPRDataArrays(focusDate)
                    focusDateToPlot = focusDate
                    ProfileForProduction = databaseFPRs(iEntity).ProductionProfile
                    EntityName = databaseFPRs(iEntity).EntityName
                    ' A current relation with no arrays at this date is skipped, so its series
                    ' keep their previous points.
                    If FPRDataArrays.Count = 0 Then Continue For
                End If
                ' Annotation needs a profile with data, and ProductionIndex is the profile row
                ' located for the plotted date.
                If ProfileForProduction IsNot Nothing AndAlso Not ProfileForProduction.NoDataFound Then
                    DoProductionPointCheck = True
                    ProductionIndex = Core.Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(ProfileForProduction.DatesArray, focusDateToPlot, False)
                Else
                    DoProductionPointCheck = False
                End If
                Dim ArrayIndex As Integer
                For ArrayIndex = 0 To FPRDataArrays.Count - 1
                    XYarray = FPRDataArrays(ArrayIndex)
                    Dim addProdAnnot As Boolean
                    Dim xRate As Double
                    ' Only Pipe, LiftGasBhp and LiftGasOilRate arrays get a production point. For
                    ' other types both annotation values are NaN, which makes UpdateFPRCurve leave
                    ' the existing annotation untouched.
                    If DoProductionPointCheck And (XYarray.FlowType = Core.FprFlowType.Pipe Or XYarray.FlowType = Core.FprFlowType.LiftGasBhp Or XYarray.FlowType = Core.FprFlowType.LiftGasOilRate) Then
                        addProdAnnot = True
                    Else
                        addProdAnnot = False
                        'this disables annotation of historical points for injector pressure chart.
                        xRate = Double.NaN
                        pObstructionToThisDiaDrop = Double.NaN
                    End If
                    Dim ChartTitle As String
                    Dim junctionPressures() As Double

                    ' The title must be rebuilt exactly as AddCurveToCharts built it, or the
                    ' series is not found and silently skipped.
                    ChartTitle = XYarray.ChartSubString & "_" & EntityName
                    junctionPressures = XYarray.JunctionPressures(IsMetricUnits)
                    If addProdAnnot Then
                        ' The annotation's pressure stays the same for the oil, gas, water and
                        ' lift-gas charts; only the rate changes per chart below.
                        pObstructionToThisDiaDrop = ProfileForProduction.ReservoirOrInPressure(ProductionIndex) * pressureFactor
                        xRate = ProfileForProduction.Oil.RatePerProductionDay(ProductionIndex) * oilFactor
                    End If
                    UpdateFPRCurve(OilFPRTChart, ChartTitle, XYarray.OilPerOpDays(IsMetricUnits), junctionPressures, XYarray.ParentDatabaseFPR, xRate, pObstructionToThisDiaDrop)
                    If addProdAnnot Then
                        xRate = ProfileForProduction.ProdGas.RatePerProductionDay(ProductionIndex) * gasFactor
                    End If
                    UpdateFPRCurve(TotalGasFPRTChart, ChartTitle, XYarray.TotalGasLessLiftGasPerOpDays(IsMetricUnits), junctionPressures, XYarray.ParentDatabaseFPR, xRate, pObstructionToThisDiaDrop)
                    If addProdAnnot Then
                        xRate = ProfileForProduction.Water.RatePerProductionDay(ProductionIndex) * oilFactor
                    End If
                    UpdateFPRCurve(WaterFPRTChart, ChartTitle, XYarray.WaterPerOpDays(IsMetricUnits), junctionPressures, XYarray.ParentDatabaseFPR, xRate, pObstructionToThisDiaDrop)
                    If addProdAnnot Then
                        xRate = ProfileForProduction.LiftGas.RatePerProductionDay(ProductionIndex) * gasFactor
                    End If
                    UpdateFPRCurve(LiftGasFPRTChart, ChartTitle, XYarray.LiftGasPerOpDays(IsMetricUnits), junctionPressures, XYarray.ParentDatabaseFPR, xRate, pObstructionToThisDiaDrop)

                    ' Boundary curves never carry an annotation, so both values are reset to NaN.
                    If XYarray.ShowBoundaryPressure Then
                        ChartTitle = XYarray.ChartSubString & XYarray.BoundarySubString & EntityName
                        junctionPressures = XYarray.BoundaryPressures(IsMetricUnits)
                        pObstructionToThisDiaDrop = Double.NaN
                        xRate = Double.NaN
                        UpdateFPRCurve(OilFPRTChart, ChartTitle, XYarray.OilPerOpDays(IsMetricUnits), junctionPressures, XYarray.ParentDatabaseFPR, xRate, pObstructionToThisDiaDrop)
                        UpdateFPRCurve(TotalGasFPRTChart, ChartTitle, XYarray.TotalGasLessLiftGasPerOpDays(IsMetricUnits), junctionPressures, XYarray.ParentDatabaseFPR, xRate, pObstructionToThisDiaDrop)
                        UpdateFPRCurve(WaterFPRTChart, ChartTitle, XYarray.WaterPerOpDays(IsMetricUnits), junctionPressures, XYarray.ParentDatabaseFPR, xRate, pObstructionToThisDiaDrop)
                        UpdateFPRCurve(LiftGasFPRTChart, ChartTitle, XYarray.LiftGasPerOpDays(IsMetricUnits), junctionPressures, XYarray.ParentDatabaseFPR, xRate, pObstructionToThisDiaDrop)
                    End If

                    ' The junction title is restored because the boundary branch above may have
                    ' replaced it.
                    ChartTitle = XYarray.ChartSubString & "_" & EntityName

                    ' On this chart the annotation point is lift-gas rate on x and oil rate on y,
                    ' matching its axes.
                    If addProdAnnot Then
                        xRate = ProfileForProduction.LiftGas.RatePerProductionDay(ProductionIndex) * gasFactor
                        pObstructionToThisDiaDrop = ProfileForProduction.Oil.RatePerProductionDay(ProductionIndex) * oilFactor
                    End If
                    UpdateFPRCurve(LiftGasOilRateChart, ChartTitle, XYarray.LiftGasPerOpDays(IsMetricUnits), XYarray.OilPerOpDays(IsMetricUnits), XYarray.ParentDatabaseFPR, xRate, pObstructionToThisDiaDrop)
                Next
            Next
            ' Reload the chart in view; one docked out of sight (no chart visible yet) draws itself once shown
            ActiveChart()?.Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Loads the new arrays into the matching series. When either annotation value is NaN, or the
    ''' series has no annotation list, the earlier annotation is kept; otherwise it is replaced by
    ''' the single new point.
    ''' </summary>
    Private Sub UpdateFPRCurve(ByVal chartToUpdate As EvvezoTeeChart, ByVal seriesTitle As String, _
                                ByVal xValuesArray() As Double, ByVal yValuesArray() As Double, _
                                ByVal SourceDatabaseFPR As Core.DatabaseFlowPressureRelation, ByVal AnnotationX As Double, ByVal AnnotationY As Double)
        Dim FoundSeries As LegendSeries = FindSeriesInfoByTitle(chartToUpdate, seriesTitle, SourceDatabaseFPR)
        ' A missing series, such as a flow type never added to this chart, is skipped without
        ' error.
        If FoundSeries Is Nothing Then Exit Sub
        FoundSeries.ChartSeries.Add(xValuesArray, yValuesArray, False)
        If Double.IsNaN(AnnotationX) Or Double.IsNaN(AnnotationY) Or FoundSeries.AnnotationPoints Is Nothing Then Exit Sub
        FoundSeries.AnnotationPoints.Clear()
        FoundSeries.AnnotationPoints.Add(AnnotationX, AnnotationY)
    End Sub

    Private Function FindSeriesInfoByTitle(ByVal chartToSearch As EvvezoTeeChart, ByVal seriesTitle As String, _
    ByVal SourceDatabaseFPR As Core.DatabaseFlowPressureRelation) As LegendSeries
        For Each aSeriesInfo As LegendSeries In chartToSearch.ListOfLegendSeries
            ' The first series matching both the title and the very same relation object is
            ' returned, so equal titles from different relations stay separate.
            If aSeriesInfo.ChartSeries.Title = seriesTitle And (aSeriesInfo.SourceFlowPressureRelation Is SourceDatabaseFPR) Then
                Return aSeriesInfo
            End If
        Next
        Return Nothing
    End Function

    Private Sub ReferenceDateCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ReferenceDateCheckBox.CheckedChanged
        With Me
            Try
                ' Control enabling and the choice of reference date both follow the checkbox, so
                ' the plots are redrawn immediately.
                SetReferenceDateControlsEnabling(.ReferenceDateCheckBox.Checked)
                UpdatePlots()
            Catch ex As Exception
                ErrorsFromGUI(True, ex, "", Nothing)
            End Try
        End With
    End Sub

    Private Sub SetReferenceDateControlsEnabling(ByVal isEnabled As Boolean)
        With Me
            .ReferenceDateSelectionBox.Enabled = isEnabled
            .ReferenceDateTrackBar.Enabled = isEnabled
        End With
    End Sub

    Private Sub DisplayTimeCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DisplayTimeCheckBox.CheckedChanged
        Try
            ' Changes are ignored while m_Initialising is set.
            If m_Initialising Then Exit Sub
            m_DisplayTime = Me.DisplayTimeCheckBox.Checked
            ' Both boxes are rebound with the new date format, and their current selections are
            ' restored from the stored indexes.
            InitializeDateSelectionBoxes()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
