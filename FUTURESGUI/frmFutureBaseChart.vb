' Hosts one or more TeeChart charts on the tab pages of SSTab1 as a dockable window, and builds
' line and point series, with their legend entries, from value or date arrays. The constructor
' reads metric units from the active model. OnLoad then clears m_Initialising and, if the main
' window exists, runs InitializeCharts. That step registers every chart with LegendFilter1,
' attaches hover-text handlers, fills the window title and the model label from the legend series,
' and drops tabs whose chart has none. The chart list is cached in m_ChartsInForm and rescanned
' lazily whenever it is reset to Nothing after tabs are added or removed.
Imports System.Drawing.Drawing2D
Imports Steema.TeeChart
Imports Steema.TeeChart.Styles


Friend Class frmFutureBaseChart
    Inherits FutureGUIDockableControl
    ''' <summary>
    ''' True from the start of the constructor until OnLoad has run the base load, then False for
    ''' the rest of the form's life.
    ''' </summary>
    Protected m_Initialising As Boolean

    Protected Const MAX_THICKNESS As Integer = 3

    Private m_TitlePrefix As String

    ''' <summary>
    ''' Seeded in the constructor from the active model; writing the IsMetricUnits property also
    ''' refreshes headers through the overridable hook.
    ''' </summary>
    Private m_IsMetricUnits As Boolean = False

    ''' <summary>
    ''' Passed to LegendFilter1.Initialize by InitializeCharts, so it only has an effect if set
    ''' before the form loads.
    ''' </summary>
    Protected m_forceFiltering As Boolean = False
    ''' <summary>
    ''' When False, InitializeCharts leaves the window title, the model label and its tooltip
    ''' untouched.
    ''' </summary>
    Protected m_InitializeLabels As Boolean = True

    ''' <summary>
    ''' Lazy cache behind ChartsInForm; Nothing or an empty list makes the next read rescan the
    ''' form's controls.
    ''' </summary>
    Private m_ChartsInForm As List(Of Charting.EvvezoTeeChart)
    Private m_ReadBeforeDatabaseWriteCompleted As Boolean = False

    Public ReadOnly Property ChartsInForm() As List(Of Charting.EvvezoTeeChart)
        Get
            ' An empty list is rescanned too, so charts created after the first read are still
            ' found. A non-empty list is kept until code sets the field to Nothing, so adding or
            ' removing charts must reset it.
            If m_ChartsInForm Is Nothing OrElse m_ChartsInForm.Count = 0 Then
                ' Collects every control of the chart type found under this form and keeps them as
                ' a list, in the order GetControls returns them.
                m_ChartsInForm = Extensions.GetControls(Me, GetType(Charting.EvvezoTeeChart)).Cast(Of Charting.EvvezoTeeChart).ToList
            End If
            Return m_ChartsInForm
        End Get
    End Property

    ''' <summary>
    ''' Creates a tab page holding one fill-docked chart, adds it to SSTab1 and selects it. A chart
    ''' added after OnLoad gets no legend filter registration or hover handlers unless
    ''' InitializeCharts runs again.
    ''' </summary>
    Public Function AddNewChartTab(tabText As String) As Charting.EvvezoTeeChart
        Dim xTab As New TabPage(tabText)
        Dim xChart As New Charting.EvvezoTeeChart
        xTab.Controls.Add(xChart)
        xChart.Dock = DockStyle.Fill
        SSTab1.TabPages.Add(xTab)
        ' Drops the cache so the next ChartsInForm read includes the new chart.
        m_ChartsInForm = Nothing
        SSTab1.SelectedTab = xTab
        Return xChart
    End Function

    ''' <summary>
    ''' The setter calls SetChartHeadersAndAxisTitles on every assignment, even when the value does
    ''' not change.
    ''' </summary>
    Public Property IsMetricUnits() As Boolean
        Get
            Return m_IsMetricUnits
        End Get
        Set(ByVal value As Boolean)
            m_IsMetricUnits = value
            SetChartHeadersAndAxisTitles()
        End Set
    End Property

    ''' <summary>
    ''' Hook for derived forms to rewrite titles when units change; the base version does nothing.
    ''' </summary>
    Protected Overridable Sub SetChartHeadersAndAxisTitles()
    End Sub


    Public Sub New()
        m_Initialising = True

        ' For Windows Form designer support
        InitializeComponent()
        ' Add any initialization after the InitForm call
        FormTools.ApplyOSFontFiltered(Me, NextEntityButton, PreviousEntityButton)
        ' The null-conditional call yields Nothing when there is no main window instance; that
        ' case and the no-model case both fall back to non-metric units.
        Dim curModel As FUTURES.Core.Model = FUTURES.GUI.frmMainV2.Instance?.GetActiveModel(True)
        If curModel IsNot Nothing Then
            m_IsMetricUnits = curModel.IsMetricUnits
        Else
            m_IsMetricUnits = False
        End If
    End Sub

    Private Sub CommandExitWindow_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CommandExitWindow.Click

        Try
            Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            MyBase.OnLoad(e)
            ' Cleared before the main-window check, so the flag goes False even when chart setup
            ' is skipped.
            m_Initialising = False
            If frmMainV2.Instance Is Nothing Then Return
            InitializeCharts()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Order matters: legend registration turns on legend checkboxes first, labels are read from
    ''' every chart's legend series, and only then are empty tabs removed. The title and model label
    ''' therefore still come from all charts, but removed ones have no series to add.
    ''' </summary>
    Protected Sub InitializeCharts()
        InitializeLegendFilter(m_forceFiltering)
        InitializeSeriesMarkText()
        If m_InitializeLabels Then
            InitializeLabelsAndToolTips()
        End If
        RemoveUnusedCharts()
    End Sub

    Public Property TitlePrefix As String
        Get
            Return m_TitlePrefix
        End Get
        Set(value As String)
            m_TitlePrefix = value
        End Set
    End Property

    ''' <summary>
    ''' Worked example: series for entities A and B, model M1 with cases C1 and C2, model M2 with a
    ''' blank case. The title becomes TitlePrefix &amp; "A, B", the label "Models: M1; M2", and the
    ''' tooltip lists M1, then the indented lines C1 and C2, then M2. With no series at all the
    ''' label reads "Models: ".
    ''' </summary>
    Private Sub InitializeLabelsAndToolTips()
        'Model and series name should be obtained from legend (case name)
        Dim lEntityNames = New List(Of String)
        Dim lModelCase As New Dictionary(Of String, List(Of String))
        For Each chart In ChartsInForm
            For Each legendSeries In chart.ListOfLegendSeries
                If Not lEntityNames.Contains(legendSeries.EntityName) Then lEntityNames.Add(legendSeries.EntityName)
                ' A model is recorded even when its case name is blank, so it still shows in the
                ' label, with no indented cases under it in the tooltip.
                If Not lModelCase.ContainsKey(legendSeries.ModelName) Then lModelCase.Add(legendSeries.ModelName, New List(Of String))
                If Not String.IsNullOrWhiteSpace(legendSeries.CaseName) Then
                    Dim xList = lModelCase(legendSeries.ModelName)
                    If Not xList.Contains(legendSeries.CaseName) Then xList.Add(legendSeries.CaseName)
                End If
            Next
        Next
        Me.Text = TitlePrefix & String.Join(", ", lEntityNames)
        ' The singular "Model:" is used only for exactly one distinct model name.
        If lModelCase.Count = 1 Then
            ModelNamesLabel.Text = "Model: " & lModelCase.Keys.First
        Else
            ModelNamesLabel.Text = "Models: " & String.Join("; ", lModelCase.Keys)
        End If
        Dim toolTipText As String = String.Empty
        For Each xEntry In lModelCase
            toolTipText = toolTipText & xEntry.Key & Environment.NewLine
            For Each caseName As String In xEntry.Value
                toolTipText = toolTipText & "    " & caseName & Environment.NewLine
            Next
        Next
        ToolTip1.SetToolTip(ModelNamesLabel, toolTipText)
    End Sub

    ''' <summary>
    ''' Gives each chart a hover tip showing X and Y, appearing after a 100 ms delay and hidden
    ''' after 10000 ms. The mark handler is attached only to series already on the chart at this
    ''' point.
    ''' </summary>
    Private Sub InitializeSeriesMarkText()
        For Each xChart In ChartsInForm
            Dim markTip As New Steema.TeeChart.Tools.MarksTip(xChart.Chart)
            markTip.Style = MarksStyles.XY
            markTip.MouseDelay = 100
            markTip.HideDelay = 10000

            For Each lseries In xChart.Series
                lseries.Marks.Style = MarksStyles.XY
                AddHandler lseries.GetSeriesMark, AddressOf GetSeriesMarkText
            Next

        Next
    End Sub

    ''' <summary>
    ''' Swallows every exception, so a failure while building extra text leaves the default mark
    ''' text in place. Text that already contains a line break is returned unchanged, so details are
    ''' appended only to single-line mark text.
    ''' </summary>
    Private Sub GetSeriesMarkText(ByVal sender As Styles.Series, ByVal e As Styles.GetSeriesMarkEventArgs)
        Try
            If sender Is Nothing Then Exit Sub
            If e.MarkText.Contains(Environment.NewLine) Then Exit Sub

            e.MarkText = GetHoverTextForSeries(sender, e.MarkText, e.ValueIndex)
        Catch ex As Exception
            'keep trying :)
        End Try
    End Sub

    ''' <summary>
    ''' Default hover text is the library's mark text plus the legend details on a new line.
    ''' Overrides get the index of the hovered point so they can add values from that position.
    ''' </summary>
    Protected Overridable Function GetHoverTextForSeries(xSeries As Steema.TeeChart.Styles.Series, defaultText As String, closestIndex As Integer) As String
        Return defaultText & Environment.NewLine & xSeries.GetDetailsFromLegend(True)
    End Function

    ''' <summary>
    ''' Every chart is registered before Initialize is called once, so the filter starts with the
    ''' full set of charts.
    ''' </summary>
    Private Sub InitializeLegendFilter(Optional forceFiltering As Boolean = False)
        For Each chart In ChartsInForm
            chart.Legend.CheckBoxes = True
            LegendFilter1.Register(chart)
        Next
        LegendFilter1.Initialize(forceFiltering)
    End Sub

    ''' <summary>
    ''' Removes the tab page that directly parents each chart with no legend series. The cache is
    ''' cleared afterwards so later lookups such as ActiveChart rescan only the charts still in the
    ''' form.
    ''' </summary>
    Private Sub RemoveUnusedCharts()
        For Each chart In ChartsInForm
            If chart.ListOfLegendSeries.Count < 1 Then
                SSTab1.TabPages.Remove(chart.Parent)
            End If
        Next
        m_ChartsInForm = Nothing
    End Sub

    ''' <summary>
    ''' Returns the first visible chart that the selected tab contains at any depth, in ChartsInForm
    ''' order. It returns Nothing when no tab is selected or no chart matches.
    ''' </summary>
    Protected Function ActiveChart() As Charting.EvvezoTeeChart
        If SSTab1.SelectedTab Is Nothing Then Return Nothing
        For Each xChart In ChartsInForm
            If xChart.Visible AndAlso SSTab1.SelectedTab.Contains(xChart) Then Return xChart
        Next
        Return Nothing
    End Function

    Private Sub TeeEditorCommand1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TeeEditorCommand1.Click
        Try
            Dim xChart = ActiveChart()
            If xChart IsNot Nothing Then xChart.ShowChartEditorModal()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' curveTitle serves as both series title and Y-value name, and the legend row name is
    ''' curveTitle without its last "_" suffix. The series is not added to the chart here; the link
    ''' is the LegendSeries built on chartToAddTo with ChartSeries set.
    ''' </summary>
    Protected Function AddFastLineToChart(ByVal chartToAddTo As Charting.EvvezoTeeChart, ByVal XVarTitle As String,
                                          ByVal datesArray() As Date, ByVal yValuesArray() As Double, ByVal curveTitle As String, ByVal lineColor As Color, ByVal lineWidth As Integer,
                                          ByVal lineStyle As Steema.TeeChart.Drawing.DashStyle, ByVal useStairs As Boolean, ByVal profile As FUTURES.Core.DatabaseProductionProfile) As Steema.TeeChart.Styles.FastLine

        Dim newLine = CreateFastLine(datesArray, yValuesArray, XVarTitle, curveTitle, curveTitle, lineColor, lineWidth, lineStyle, useStairs)
        Dim newLegendSeries = New Charting.LegendSeries(chartToAddTo) With {.ChartSeries = newLine, .UseStairs = useStairs, .PropertyName = GetPropertyName(curveTitle)}
        newLegendSeries.SetNames(profile)
        Return newLine
    End Function

    ''' <summary>
    ''' Same as the date overload, but with numeric X values, so the X axis stays non-date.
    ''' </summary>
    Protected Function AddFastLineToChart(ByVal chartToAddTo As Charting.EvvezoTeeChart, ByVal XVarTitle As String,
                                          ByVal xValuesArray() As Double, ByVal yValuesArray() As Double, ByVal curveTitle As String, ByVal lineColor As Color, ByVal lineWidth As Integer,
                                          ByVal lineStyle As Steema.TeeChart.Drawing.DashStyle, ByVal useStairs As Boolean, ByVal profile As FUTURES.Core.DatabaseProductionProfile) As Steema.TeeChart.Styles.FastLine

        Dim newLine = CreateFastLine(xValuesArray, yValuesArray, XVarTitle, curveTitle, curveTitle, lineColor, lineWidth, lineStyle, useStairs)
        Dim newLegendSeries = New Charting.LegendSeries(chartToAddTo) With {.ChartSeries = newLine, .UseStairs = useStairs, .PropertyName = GetPropertyName(curveTitle)}
        newLegendSeries.SetNames(profile)
        Return newLine
    End Function

    ''' <summary>
    ''' Takes entity, model and case names directly instead of reading them from a production
    ''' profile.
    ''' </summary>
    Protected Function AddFastLineToChart(ByVal chartToAddTo As Charting.EvvezoTeeChart, ByVal XVarTitle As String,
                                      ByVal xValuesArray() As Double, ByVal yValuesArray() As Double, ByVal curveTitle As String, ByVal lineColor As Color, ByVal lineWidth As Integer,
                                      ByVal lineStyle As Steema.TeeChart.Drawing.DashStyle, ByVal useStairs As Boolean, seriesEntityName As String, seriesModelName As String, seriesCaseName As String) As Steema.TeeChart.Styles.FastLine

        Dim newLine = CreateFastLine(xValuesArray, yValuesArray, XVarTitle, curveTitle, curveTitle, lineColor, lineWidth, lineStyle, useStairs)
        Dim newLegendSeries = New Charting.LegendSeries(chartToAddTo) With {.ChartSeries = newLine, .UseStairs = useStairs, .PropertyName = GetPropertyName(curveTitle)}
        newLegendSeries.SetNames(seriesEntityName, seriesModelName, seriesCaseName)
        Return newLine
    End Function


    ''' <summary>
    ''' Point series never use stairs; UseStairs is fixed to False on the legend entry.
    ''' </summary>
    Protected Function AddPointsToChart(ByVal chartToAddTo As Charting.EvvezoTeeChart, ByVal XVarTitle As String,
                                        ByVal datesArray() As Date, ByVal yValuesArray() As Double, ByVal curveTitle As String,
                                        ByVal pointColor As Color, ByVal pointWidth As Integer, ByVal profile As FUTURES.Core.DatabaseProductionProfile) As Steema.TeeChart.Styles.Points
        Dim newPoints = CreatePoints(datesArray, yValuesArray, XVarTitle, curveTitle, curveTitle, pointColor, pointWidth)
        Dim newLegendSeries = New Charting.LegendSeries(chartToAddTo) With {.ChartSeries = newPoints, .UseStairs = False, .PropertyName = GetPropertyName(curveTitle)}
        newLegendSeries.SetNames(profile)
        Return newPoints
    End Function

    Protected Function AddPointsToChart(ByVal chartToAddTo As Charting.EvvezoTeeChart, ByVal XVarTitle As String,
                                        ByVal xValuesArray() As Double, ByVal yValuesArray() As Double, ByVal curveTitle As String,
                                        ByVal pointColor As Color, ByVal pointWidth As Integer, ByVal profile As FUTURES.Core.DatabaseProductionProfile) As Steema.TeeChart.Styles.Points
        Dim newPoints = CreatePoints(xValuesArray, yValuesArray, XVarTitle, curveTitle, curveTitle, pointColor, pointWidth)
        Dim newLegendSeries = New Charting.LegendSeries(chartToAddTo) With {.ChartSeries = newPoints, .UseStairs = False, .PropertyName = GetPropertyName(curveTitle)}
        newLegendSeries.SetNames(profile)
        Return newPoints
    End Function

    ''' <summary>
    ''' Unlike the other helpers, the legend row name is used exactly as given rather than derived
    ''' from the title, and the Y-value name is separate from the series title.
    ''' </summary>
    Protected Function AddLineToChart(ByVal chartToAddTo As Charting.EvvezoTeeChart, ByVal lineTitle As String, ByVal XVarTitle As String, ByVal YVarTitle As String,
                                      ByVal xValuesArray() As Double, ByVal yValuesArray() As Double,
                                      ByVal seriesColor As Color, lineWidth As Integer, lineStyle As Steema.TeeChart.Drawing.DashStyle, ByVal pointerStyle As Styles.PointerStyles, ByVal pointerSize As Size,
                                      ByVal smoothedLine As Boolean, legendRowPropertyName As String, legendColumnEntityName As String, legendColumnModelName As String, legendColumnCaseName As String) As Styles.Line

        Dim newLine = CreateLine(xValuesArray, yValuesArray, XVarTitle, YVarTitle, lineTitle, seriesColor, lineWidth, lineStyle, pointerStyle, pointerSize, smoothedLine)
        Dim newLegendSeries = New Charting.LegendSeries(chartToAddTo) With {.ChartSeries = newLine, .PropertyName = legendRowPropertyName}
        newLegendSeries.SetNames(legendColumnEntityName, legendColumnModelName, legendColumnCaseName)
        Return newLine
    End Function

    ''' <summary>
    ''' Examples: "OilRate_Case1" gives "OilRate" and "A_B_C" gives "A_B". "_X" has its underscore
    ''' at index 0, so it comes back unchanged, as does any text with no underscore.
    ''' </summary>
    Private Function GetPropertyName(inputString As String) As String
        Dim index = inputString.LastIndexOf("_", StringComparison.Ordinal)
        Dim propertyName As String
        If index > 0 Then
            propertyName = inputString.Substring(0, index)
        Else
            propertyName = inputString
        End If
        Return propertyName
    End Function

    Private Function CreateLine(ByVal xValuesArray() As Double, ByVal yValuesArray() As Double, ByVal xVarTitle As String, ByVal yVarTitle As String, ByVal lineTitle As String,
                                       ByVal seriesColor As Color, lineWidth As Integer, lineStyle As Steema.TeeChart.Drawing.DashStyle, ByVal pointerStyle As Styles.PointerStyles, ByVal pointerSize As Size,
                                       ByVal smoothedLine As Boolean) As Steema.TeeChart.Styles.Line
        ' creates a TChart Line series, configures it, adds X and Y values
        Dim newLine As New Steema.TeeChart.Styles.Line
        newLine.Smoothed = smoothedLine
        newLine.Title = lineTitle
        newLine.SetFTRColor(seriesColor)
        newLine.LinePen.Width = lineWidth
        newLine.LinePen.Style = lineStyle
        newLine.LinePen.Color = seriesColor
        newLine.Pointer.Visible = True
        newLine.Pointer.Style = pointerStyle
        newLine.Pointer.HorizSize = pointerSize.Width
        newLine.Pointer.VertSize = pointerSize.Height

        newLine.Add(xValuesArray, yValuesArray, False)
        newLine.XValues.Name = xVarTitle
        newLine.YValues.Name = yVarTitle
        ' Marks the X values as plain numbers, so axis labels and mark text are not formatted as
        ' dates.
        newLine.XValues.DateTime = False
        Return newLine
    End Function

    Private Function CreateFastLine(ByVal xValuesArray() As Double, ByVal yValuesArray() As Double, ByVal xVarTitle As String, ByVal yVarTitle As String, ByVal lineTitle As String,
                                       ByVal lineColor As Color, lineWidth As Integer, lineStyle As Steema.TeeChart.Drawing.DashStyle, ByVal useStairs As Boolean) As Steema.TeeChart.Styles.FastLine
        ' creates a TChart FastLine series, configures it, adds X and Y values
        Dim newLine As New Steema.TeeChart.Styles.FastLine With {.Stairs = useStairs}
        newLine.Title = lineTitle
        newLine.Color = lineColor
        newLine.LinePen.Width = lineWidth
        newLine.LinePen.Style = lineStyle
        newLine.Add(xValuesArray, yValuesArray, False)
        newLine.XValues.Name = xVarTitle
        newLine.YValues.Name = yVarTitle
        newLine.XValues.DateTime = False
        Return newLine
    End Function

    Private Function CreateFastLine(ByVal xDatesArray() As Date, ByVal yValuesArray() As Double, ByVal xVarTitle As String, ByVal yVarTitle As String, ByVal lineTitle As String,
                                   ByVal lineColor As Color, lineWidth As Integer, lineStyle As Steema.TeeChart.Drawing.DashStyle, ByVal useStairs As Boolean) As Steema.TeeChart.Styles.FastLine
        ' creates a TChart FastLine series, configures it, adds X and Y values
        Dim newLine As New Steema.TeeChart.Styles.FastLine With {.Stairs = useStairs}
        newLine.Title = lineTitle
        newLine.Color = lineColor
        newLine.LinePen.Width = lineWidth
        newLine.LinePen.Style = lineStyle
        ' The Date overload of Add stores the dates as X values. The X values are then flagged as
        ' date-time and given the application's stored date format, so labels and marks show
        ' dates.
        newLine.Add(xDatesArray, yValuesArray)
        newLine.XValues.Name = xVarTitle
        newLine.YValues.Name = yVarTitle
        newLine.XValues.DateTime = True
        newLine.DateTimeFormat = FUTURES.Core.FUTUREApplication.Instance.StoredDateFormat
        Return newLine
    End Function

    Private Function CreatePoints(ByVal xDatesArray() As Date, ByVal yValuesArray() As Double, ByVal xVarTitle As String, ByVal yVarTitle As String, ByVal lineTitle As String,
                                      ByVal pointColor As Color, ByVal pointWidth As Integer) As Steema.TeeChart.Styles.Points
        Dim newLine As New Steema.TeeChart.Styles.Points
        newLine.Title = lineTitle
        newLine.Color = pointColor
        newLine.Pointer.Visible = True
        ' Every point is drawn as a diagonal cross, with outline and fill in the same colour and
        ' the outline width taken from pointWidth.
        newLine.Pointer.Style = PointerStyles.DiagCross
        newLine.Pointer.Pen.Color = pointColor
        newLine.Pointer.Brush.Color = pointColor
        newLine.Pointer.Pen.Width = pointWidth
        newLine.Add(xDatesArray, yValuesArray)
        newLine.XValues.Name = xVarTitle
        newLine.YValues.Name = yVarTitle
        newLine.XValues.DateTime = True
        newLine.DateTimeFormat = FUTURES.Core.FUTUREApplication.Instance.StoredDateFormat
        Return newLine
    End Function

    Private Function CreatePoints(ByVal xValuesArray() As Double, ByVal yValuesArray() As Double, ByVal xVarTitle As String, ByVal yVarTitle As String, ByVal lineTitle As String,
                                      ByVal pointColor As Color, ByVal pointWidth As Integer) As Steema.TeeChart.Styles.Points
        Dim newLine As New Steema.TeeChart.Styles.Points
        newLine.Title = lineTitle
        newLine.Color = pointColor
        newLine.Pointer.Visible = True
        newLine.Pointer.Style = PointerStyles.DiagCross
        newLine.Pointer.Pen.Color = pointColor
        newLine.Pointer.Brush.Color = pointColor
        newLine.Pointer.Pen.Width = pointWidth
        newLine.Add(xValuesArray, yValuesArray, False)
        newLine.XValues.Name = xVarTitle
        newLine.YValues.Name = yVarTitle
        newLine.XValues.DateTime = False
        Return newLine
    End Function

    Private Sub TabSelect_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles SSTab1.SelectedIndexChanged
        Try
            ' SelectedIndex is -1 when no tab is selected, for example after every tab has been
            ' removed.
            If SSTab1.SelectedIndex > -1 Then
                EnsureLegendIsVisibleOnActiveChart()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub EnsureLegendIsVisibleOnActiveChart()
        Dim xChart = ActiveChart()
        If xChart IsNot Nothing Then xChart.EnsureLegendVisible()
    End Sub

    ''' <summary>
    ''' Also re-checks the legend when the window is shown or hidden, not only when the tab changes.
    ''' </summary>
    Private Sub frmFutureTeeChart_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Try
            EnsureLegendIsVisibleOnActiveChart()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub NextEntityButton_Click(sender As Object, e As EventArgs) Handles NextEntityButton.Click
        Try
            IncrementLegendFilter(1)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub PreviousEntityButton_Click(sender As Object, e As EventArgs) Handles PreviousEntityButton.Click
        Try
            IncrementLegendFilter(-1)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Clamps the new index to the filter's range. With Count 5: index 4 plus 1 gives 5, clamped to
    ''' 4; index 0 minus 1 gives -1, clamped to 0. Setting SelectedIndex is what moves the filter.
    ''' </summary>
    Private Sub IncrementLegendFilter(increment As Integer)
        Dim xNewIndex = LegendFilter1.SelectedIndex + increment
        If xNewIndex >= LegendFilter1.Count Then
            xNewIndex = LegendFilter1.Count - 1
        ElseIf xNewIndex < 0 AndAlso LegendFilter1.Count > 0 Then
            xNewIndex = 0
        End If
        LegendFilter1.SelectedIndex = xNewIndex
    End Sub


    ''' <summary>
    ''' The previous and next buttons are shown or hidden together with the filter itself.
    ''' </summary>
    Private Sub LegendFilter1_VisibleChanged(sender As Object, e As EventArgs) Handles LegendFilter1.VisibleChanged
        Try
            PreviousEntityButton.Visible = LegendFilter1.Visible
            NextEntityButton.Visible = LegendFilter1.Visible

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Example with Count 3: index 0 disables Previous, and index 2 disables Next. With Count 0 and
    ''' index -1, both buttons are disabled.
    ''' </summary>
    Private Sub LegendFilter1_Changed(sender As Object, e As EventArgs) Handles LegendFilter1.Changed
        Try
            Dim xIndex = LegendFilter1.SelectedIndex
            Dim xCount = LegendFilter1.Count
            NextEntityButton.Enabled = xIndex < xCount - 1
            PreviousEntityButton.Enabled = xIndex > 0
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Centres the exit button. The legend filter then starts 20 px to its right and stretches to 3
    ''' px short of the Previous button, so the buttons must keep their positions from the layout.
    ''' </summary>
    Private Sub frmFutureTeeChart_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Try
            CommandExitWindow.Left = (Me.Width - CommandExitWindow.Width) \ 2
            LegendFilter1.Left = CommandExitWindow.Right + 20
            LegendFilter1.Width = PreviousEntityButton.Left - 3 - LegendFilter1.Left
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Switches the chart to 2D and turns bottom-axis labels vertical, with the application's
    ''' stored date format.
    ''' </summary>
    Protected Sub SetDateAxis(ByVal xChart As Charting.EvvezoTeeChart, ByVal dateIncrement As Double)
        xChart.Aspect.View3D = False
        Dim xBottomAxes As Axis = xChart.Axes.Bottom
        xBottomAxes.Labels.Angle = 90
        xBottomAxes.Labels.Separation = 100

        xBottomAxes.Labels.DateTimeFormat = FUTURES.Core.FUTUREApplication.Instance.StoredDateFormat
        ' A zero or negative increment leaves the axis's own label spacing unchanged.
        If dateIncrement > 0 Then xBottomAxes.Increment = dateIncrement
        xBottomAxes = Nothing
    End Sub

End Class
