' A form that plots probability distributions for one or more entities, with one tab and chart for
' each pair of quantity (reserves, rates, durations) and view (cumulative probability, probability
' density). The constructor builds the six charts and formats their left axes. Each call to
' AddDistributionsForOneEntity asks the entity for its three distributions and passes each one to
' AddRVToPlots, which draws a curve and a vertical mean line on the matching cumulative chart and
' the matching density chart. The exceedance check box and the shared m_plotAsExceedance flag
' decide whether the cumulative curves are shown rising or falling, and InvertProbability flips
' the stored Y values to match.
Imports Steema.TeeChart.Styles
Imports FUTURES.Core
Imports EvvezoTaskDialog

Friend Class frmFutureDistributionChart

    Private Enum RVType
        Rates
        Reserves
        Durations
    End Enum


    ''' <summary>
    ''' Shared, so the exceedance choice carries over to every instance of this form created later
    ''' in the same process.
    ''' </summary>
    Private Shared m_plotAsExceedance As Boolean = False

    ''' <summary>
    ''' Entities whose distributions were plotted successfully; its count picks the line thickness
    ''' for the next entity.
    ''' </summary>
    Private entitiesPlotted As New List(Of IEntityWithProbabilityDistribution)

    Private WithEvents RatesCumProbTChart As Charting.EvvezoTeeChart
    Private WithEvents ReservesCumProbTChart As Charting.EvvezoTeeChart
    Private WithEvents DurationsCumProbTChart As Charting.EvvezoTeeChart
    Private WithEvents RatesProbDensityTChart As Charting.EvvezoTeeChart
    Private WithEvents ReservesProbDensityTChart As Charting.EvvezoTeeChart
    Private WithEvents DurationsProbDensityTChart As Charting.EvvezoTeeChart

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Add a tab for each type of result.
        ReservesCumProbTChart = AddNewChartTab("Reserves - Cumulative Probability")
        RatesCumProbTChart = AddNewChartTab("Rates - Cumulative Probability")
        DurationsCumProbTChart = AddNewChartTab("Durations - Cumulative Probability")
        ReservesProbDensityTChart = AddNewChartTab("Reserves - Probability Density")
        RatesProbDensityTChart = AddNewChartTab("Rates - Probability Density")
        DurationsProbDensityTChart = AddNewChartTab("Durations - Probability Density")

        ' Selects the first tab added, which is the reserves cumulative chart.
        SSTab1.SelectedIndex = 0

        TitlePrefix = "Probability Distributions: "

        ' Formats each chart's left axis so that cumulative charts run from 0 to 1 and density
        ' charts use exponent labels.
        For Each xChart In ChartsInForm
            SetYAxisFormatAndRange(xChart)
        Next

        ' Restores the last exceedance choice so the check box agrees with the shared flag.
        plotAsExceedanceCheckBox.Checked = m_plotAsExceedance
    End Sub

    ''' <summary>
    ''' Matches by object identity against the three cumulative chart fields, so any other chart
    ''' counts as a density chart.
    ''' </summary>
    Private Function IsCumProbChart(ByVal xChart As Steema.TeeChart.IChart) As Boolean
        If (xChart Is ReservesCumProbTChart) OrElse
           (xChart Is RatesCumProbTChart) OrElse
           (xChart Is DurationsCumProbTChart) Then
            IsCumProbChart = True
        Else
            IsCumProbChart = False
        End If
    End Function


    Protected Overrides Sub SetChartHeadersAndAxisTitles()
        ' Returns early while no charts have been created yet.
        If ChartsInForm.Count = 0 Then Exit Sub
        Dim xUnits As String

        Dim metric = IsMetricUnits

        'Header Text
        ReservesCumProbTChart.Header.Text = "Reserves Cumulative Probability"
        RatesCumProbTChart.Header.Text = "Rates Cumulative Probability"
        DurationsCumProbTChart.Header.Text = "Durations Cumulative Probability"
        ReservesProbDensityTChart.Header.Text = "Reserves Probability Density"
        RatesProbDensityTChart.Header.Text = "Rates Probability Density"
        DurationsProbDensityTChart.Header.Text = "Durations Probability Density"

        'BottomAxisTitle Text
        ReservesCumProbTChart.Axes.Bottom.Title.Text = "Reserves"
        RatesCumProbTChart.Axes.Bottom.Title.Text = "Rates"
        DurationsCumProbTChart.Axes.Bottom.Title.Text = "Durations"
        ReservesProbDensityTChart.Axes.Bottom.Title.Text = "Reserves"
        RatesProbDensityTChart.Axes.Bottom.Title.Text = "Rates"
        DurationsProbDensityTChart.Axes.Bottom.Title.Text = "Durations"

        'Set left axis titles.
        If m_plotAsExceedance Then
            xUnits = "Exceedance Probability"
        Else
            xUnits = "Non-exceedance Probability"
        End If
        ReservesCumProbTChart.Axes.Left.Title.Text = xUnits
        RatesCumProbTChart.Axes.Left.Title.Text = xUnits
        DurationsCumProbTChart.Axes.Left.Title.Text = xUnits

        xUnits = "Probability Density"
        ReservesProbDensityTChart.Axes.Left.Title.Text = xUnits
        RatesProbDensityTChart.Axes.Left.Title.Text = xUnits
        DurationsProbDensityTChart.Axes.Left.Title.Text = xUnits

    End Sub

    Private Sub SetYAxisFormatAndRange(ByVal xChart As Charting.EvvezoTeeChart)
        If IsCumProbChart(xChart) Then
            With xChart
                .Axes.Left.Labels.ValueFormat = "0.00"
                .Axes.Left.Minimum = 0
                .Axes.Left.Maximum = 1
            End With
        Else
            ' No maximum is set for the density charts, so the chart sets its own upper bound.
            With xChart
                .Axes.Left.Labels.Exponent = True
                .Axes.Left.Labels.ValueFormat = "0.00 ""x10"" E+0"
                .Axes.Left.Minimum = 0
            End With
        End If
    End Sub

    Public Function AddDistributionsForOneEntity(ByVal xEntity As IEntityWithProbabilityDistribution) As Boolean
        Dim lineThicknessIndex As Integer
        Dim RVToPlot As RandomVariable = Nothing 'This is the RandomVariable to plot.
        Dim retVal As Boolean = False
        ' The entity must also be an EntityInModel, because its name and its parent model's name
        ' label the series.
        Dim xModelEntity As EntityInModel = xEntity
        Dim entityName As String = xModelEntity.Name
        Dim modelName As String = xModelEntity.ParentModel.Name

        ' Mod is evaluated before the addition, so thickness cycles 1, 2, 3, 1, and so on; for
        ' example, with four entities already plotted it is 1 + 4 Mod 3 = 2.
        lineThicknessIndex = 1 + entitiesPlotted.Count Mod 3

        ' Each AndAlso tries to plot a distribution only when the entity supplied it, and RVToPlot
        ' is reused ByRef for all three tries. The result is True if at least one of the three
        ' plotted.
        If xEntity.TryGetRatesDistribution(RVToPlot, True) AndAlso AddRVToPlots(RVToPlot, RVType.Rates, lineThicknessIndex, entityName, modelName) Then retVal = True
        If xEntity.TryGetReservesDistribution(RVToPlot, True) AndAlso AddRVToPlots(RVToPlot, RVType.Reserves, lineThicknessIndex, entityName, modelName) Then retVal = True
        If xEntity.TryGetDurationsDistribution(RVToPlot, True) AndAlso AddRVToPlots(RVToPlot, RVType.Durations, lineThicknessIndex, entityName, modelName) Then retVal = True

        ' Only successful entities are recorded, so a failure does not move the thickness cycle
        ' forward.
        If retVal Then
            entitiesPlotted.Add(xEntity)
        Else
            EvvezoMessageBox.Show($"Problems encountered generating probability distributions for  {xModelEntity.Name}")
        End If


        Return retVal

    End Function

    Private Function AddRVToPlots(ByVal RVToPlot As RandomVariable, randomVarType As RVType, lineThickness As Integer, entityName As String, modelName As String) As Boolean
        Dim cumChart As Charting.EvvezoTeeChart = Nothing
        Dim densChart As Charting.EvvezoTeeChart = Nothing
        Dim xComment As String = Nothing

        Dim lineColorCumulative As Drawing.Color = Drawing.Color.Blue
        Dim lineColorDensity As Drawing.Color = Drawing.Color.Blue
        Dim meanColor As Drawing.Color = Drawing.Color.Red
        Const lineStyleCumulative As Steema.TeeChart.Drawing.DashStyle = Steema.TeeChart.Drawing.DashStyle.Solid
        Const lineStyleMean As Steema.TeeChart.Drawing.DashStyle = Steema.TeeChart.Drawing.DashStyle.Dot

        ' Picks the cumulative chart, the density chart and the series label that belong to the
        ' requested quantity.
        Select Case randomVarType
            Case RVType.Reserves
                cumChart = ReservesCumProbTChart
                densChart = ReservesProbDensityTChart
                xComment = "Reserves"
            Case RVType.Rates
                cumChart = RatesCumProbTChart
                densChart = RatesProbDensityTChart
                xComment = "Rates"
            Case RVType.Durations
                cumChart = DurationsCumProbTChart
                densChart = DurationsProbDensityTChart
                xComment = "Durations"
        End Select

        ' Asks RVToPlot for plot values using the argument 11.
        Dim distributionDataValues = RVToPlot.GetValuesForPlot(11)
        'distributionData: 0:xValues/1: CumProb Values/2: Density Values

        'Check for NaNs before adding the series. If there are NaNs, then abort.
        For i1 = 0 To distributionDataValues.GetUpperBound(0)
            For i2 = 0 To distributionDataValues(i1).GetUpperBound(0)
                If Double.IsNaN(distributionDataValues(i1)(i2)) Then
                    Return False
                End If
            Next
        Next

        'Add a line for the mean on both the cumulative distribution plot and the density plot.
        Dim meanPlotValues(2)() As Double
        meanPlotValues(0) = {RVToPlot.Mean, RVToPlot.Mean}
        meanPlotValues(1) = {distributionDataValues(1).Min, distributionDataValues(1).Max}
        meanPlotValues(2) = {distributionDataValues(2).Min, distributionDataValues(2).Max}

        ' Only the cumulative curve is kept in a variable, because it is the only series inverted
        ' right away below.
        Dim xSeries = AddFastLineToChart(cumChart, xComment, distributionDataValues(0), distributionDataValues(1), "Cumulative Probability", lineColorCumulative,
                       lineThickness, lineStyleCumulative, False, entityName, modelName, modelName)
        AddFastLineToChart(densChart, xComment, distributionDataValues(0), distributionDataValues(2), "Probability Density", lineColorDensity,
                       lineThickness, lineStyleCumulative, False, entityName, modelName, modelName)
        AddFastLineToChart(cumChart, xComment, meanPlotValues(0), meanPlotValues(1), "Mean", meanColor, lineThickness, lineStyleMean, False, entityName, modelName, modelName)
        AddFastLineToChart(densChart, xComment, meanPlotValues(0), meanPlotValues(2), "Mean", meanColor, lineThickness, lineStyleMean, False, entityName, modelName, modelName)

        'Change from nonexceedance to exceedance if that is the current setting.
        InvertProbability(xSeries, plotAsExceedanceCheckBox.Checked)
        Return True
    End Function

    Protected Overrides Function GetHoverTextForSeries(ByVal xSeries As Steema.TeeChart.Styles.Series, ByVal defaultText As String, ByVal valueIndex As Integer) As String
        Dim tmpStr As String
        ' Uses the chart's Parent to find the owning chart, which is then tested by identity to
        ' choose the number format.
        Dim xChart As Steema.TeeChart.IChart = xSeries.Chart.Parent
        If IsCumProbChart(xChart) Then
            ' Cumulative probabilities lie between 0 and 1 and get two decimals. Density values
            ' get exponent notation, and the X value is rounded to a whole number.
            tmpStr = "Probability = " & xSeries.YValues(valueIndex).ToString("0.00")
        Else
            tmpStr = "Probability = " & xSeries.YValues(valueIndex).ToString("0.00 E+0")
        End If
        tmpStr &= " Value = " & xSeries.XValues(valueIndex).ToString("0") & Environment.NewLine & xSeries.GetDetailsFromLegend(False)

        Return tmpStr
    End Function

    Private Sub PlotAsExceedanceCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles plotAsExceedanceCheckBox.CheckedChanged
        Try
            ' Stores the choice in the shared flag so later forms start with it, then re-applies
            ' it to every cumulative chart.
            If Not m_plotAsExceedance = plotAsExceedanceCheckBox.Checked Then m_plotAsExceedance = plotAsExceedanceCheckBox.Checked
            SetTypeOfCumulativeProbability(m_plotAsExceedance)
        Catch ex As Exception
            ' Any exception from re-plotting is passed to the GUI error handler instead of
            ' escaping the event.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub SetTypeOfCumulativeProbability(plotAsExceedance As Boolean)
        For Each xChart In ChartsInForm
            ' Only cumulative charts are changed, and density charts keep their curves.
            If IsCumProbChart(xChart) Then SetTypeOfCumulativeProbability(xChart, plotAsExceedance)
        Next
    End Sub

    Private Sub SetTypeOfCumulativeProbability(cumChart As Charting.EvvezoTeeChart, plotAsExceedance As Boolean)
        If plotAsExceedance Then
            cumChart.Axes.Left.Title.Text = "Exceedance Probability"
        Else
            cumChart.Axes.Left.Title.Text = "Non-exceedance Probability"
        End If

        ' Passes every series on the chart, mean lines included, through InvertProbability.
        For Each xSeries In cumChart.Series
            InvertProbability(xSeries, plotAsExceedance)
        Next
    End Sub

    Private Sub InvertProbability(ByVal xSeries As Series, plotAsExceedance As Boolean)
        'This checks to see if we need to invert the probability. It looks at whether the plot is increasing or decreasing and whether it is labelled as described.
        Dim xSlope = (xSeries.YValues.Last - xSeries.YValues.First) / (xSeries.XValues.Last - xSeries.XValues.First)
        ' Flips only when the current direction disagrees with the requested one, so repeated
        ' calls with the same flag change nothing. For example, Y going from 0.05 to 0.95 over X
        ' from 10 to 100 has slope 0.01; if exceedance is requested, the values become 0.95 down
        ' to 0.05. A zero slope is never flipped.
        If (plotAsExceedance AndAlso xSlope > 0) OrElse (Not plotAsExceedance AndAlso xSlope < 0) Then
            For l1 = 0 To xSeries.YValues.Count - 1
                xSeries.YValues(l1) = 1 - xSeries.YValues.Item(l1)
            Next
        End If
    End Sub


End Class
