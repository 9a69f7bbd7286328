Imports Steema.TeeChart.Styles
Imports FUTURES.Core.Extensions

''' <summary>
''' Modal dialog with three overlaid histograms (wells, reservoirs, fields) and a vertical mean line
''' for each.
''' </summary>
Friend Class CorrelationChart
    Inherits FutureBaseModalForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()

    End Sub

    ''' <summary>
    ''' A null or empty sequence leaves that level out: its histogram stays empty, its mean line is
    ''' deactivated and its mean argument is ignored.
    ''' </summary>
    Public Sub New(
            ByVal wellCorrelations As IEnumerable(Of Double),
            ByVal reservoirCorrelations As IEnumerable(Of Double),
            ByVal fieldCorrelations As IEnumerable(Of Double),
            ByVal meanOfWellsCor As Double,
            ByVal meanOfReservoirsCor As Double,
            ByVal meanOfFieldsCor As Double)

        ' Must run first so the series exist and the bin count is already 20 before any data is
        ' stored.
        Me.New()

        If wellCorrelations IsNot Nothing AndAlso wellCorrelations.Any() Then
            ' The sequence is stored as given and enumerated again on every redraw, so a lazy
            ' query is re-run each time the bin count changes.
            m_WellCorData = wellCorrelations
            m_WellsMean = meanOfWellsCor
        Else
            'Wells not included in the analysis.
            m_WellsMeanLine.Active = False
        End If

        If reservoirCorrelations IsNot Nothing AndAlso reservoirCorrelations.Any() Then
            m_ResCorData = reservoirCorrelations
            m_ResMean = meanOfReservoirsCor
        Else
            'Reservoirs not included in the analysis.
            m_ResMeanLine.Active = False
        End If

        If fieldCorrelations IsNot Nothing AndAlso fieldCorrelations.Any() Then
            m_FieldCorData = fieldCorrelations
            m_FieldsMean = meanOfFieldsCor
        Else
            'Fields not included in the analysis.
            m_FieldsMeanLine.Active = False
        End If

        ' The redraw triggered by setting 20 bins in Initialize ran before the data was stored, so
        ' an explicit redraw is needed here.
        UpdatePlot()
    End Sub

#Region "Members"

    Private m_WellCorData As IEnumerable(Of Double) = Nothing
    Private m_ResCorData As IEnumerable(Of Double) = Nothing
    Private m_FieldCorData As IEnumerable(Of Double) = Nothing
    Private m_WellsMean As Double = Double.NaN
    Private m_ResMean As Double = Double.NaN
    Private m_FieldsMean As Double = Double.NaN
    Private m_nBuckets As Integer = 1

    Private m_WellsSeries As Series
    Private m_ResSeries As Series
    Private m_FieldsSeries As Series

    Private m_WellsMeanLine As Series
    Private m_ResMeanLine As Series
    Private m_FieldsMeanLine As Series

#End Region

#Region "Properties"

    Public Property numBuckets As Integer
        Get
            Return m_nBuckets
        End Get
        Set(value As Integer)
            ' The first change, from 1 to 20 in Initialize, comes through here via ValueChanged.
            If value <> m_nBuckets Then
                m_nBuckets = value
                ' The range -1 to 1 spans 2, so the width is 2 / bins. For example, 20 bins gives
                ' "0.100" and 3 bins gives "0.667".
                binSizeLabel.Text = "Bin size: " & (2 / m_nBuckets).ToString("#0.000")
                UpdatePlot()
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Initializes the custom components and other parameters.
    ''' </summary>
    Private Sub Initialize()
        With EvvezoTeeChart1
            With .Chart.Axes
                .Bottom.Title.Text = "Correlation Coefficient"
                .Left.Title.Text = "Data Count (wells)"
                .Right.Title.Text = "Data Count (reservoirs or fields)"
                .Right.Title.Angle = 90
            End With
            .Legend.Visible = False
            .Header.Text = "Histogram of Correlation Coefficient Estimates"
        End With

        'Create the histogram series
        For xx As Integer = 0 To 2
            Dim seriesColor As Color = EvvezoTeeChart1.Chart.GetDefaultColor(xx)
            ' Histograms are added first, so they hold series indices 0 to 2. The mean lines get 3
            ' to 5.
            Dim histSeries As Histogram = New Histogram(EvvezoTeeChart1.Chart)
            ' Keeps overlapping histograms readable, since all three share the bottom axis range.
            histSeries.Transparency = 30
            histSeries.Color = seriesColor

            'Associate the vertical axis.
            Select Case xx
                Case 0
                    histSeries.Title = "Wells Correlation"
                    ' Wells use the left axis. Reservoirs and fields share the right axis.
                    histSeries.VertAxis = VerticalAxis.Left
                    m_WellsSeries = histSeries
                Case 1
                    histSeries.Title = "Reservoirs Correlation"
                    histSeries.VertAxis = VerticalAxis.Right
                    m_ResSeries = histSeries
                Case 2
                    histSeries.Title = "Fields Correlation"
                    histSeries.VertAxis = VerticalAxis.Right
                    m_FieldsSeries = histSeries
            End Select
        Next

        'Create the means series
        For xx As Integer = 0 To 2
            ' Relies on the histograms occupying indices 0 to 2.
            Dim histSeries As Series = EvvezoTeeChart1.Series(xx)
            Dim meanSeries As FastLine = New FastLine(EvvezoTeeChart1.Chart)
            meanSeries.Color = histSeries.Color
            meanSeries.LinePen.Width = 5
            meanSeries.Title = "Mean (" & histSeries.Title & ")"
            meanSeries.VertAxis = histSeries.VertAxis
            Select Case xx
                Case 0
                    m_WellsMeanLine = meanSeries
                Case 1
                    m_ResMeanLine = meanSeries
                Case 2
                    m_FieldsMeanLine = meanSeries
            End Select
        Next

        'Add items to the legend.
        For Each chartSeries As Series In EvvezoTeeChart1.Series
            With ListView1
                ' Items are added in chart series order, so each item index equals its series
                ' index.
                Dim item As ListViewItem = .Items.Add(chartSeries.Title)
                item.Checked = True
                item.ForeColor = chartSeries.Color
            End With
        Next

        'Update the default bucket value.
        nBucketNumericUpDown.Value = 20

    End Sub

    ''' <summary>
    ''' Updates a series, given data.
    ''' </summary>
    ''' <param name="seriesToUpdate"></param>
    ''' <param name="rawData"></param>
    Public Sub UpdateSeries(ByVal seriesToUpdate As Series, ByVal rawData As IEnumerable(Of Double))
        ' Clearing first means missing or empty data leaves an empty series rather than stale
        ' bins.
        seriesToUpdate.Clear()
        If rawData IsNot Nothing AndAlso rawData.Any() Then
            Dim plotData As Double()() = CalcHistogram(rawData, m_nBuckets)
            seriesToUpdate.Add(plotData(0), plotData(1), False)
        End If
    End Sub

    ''' <summary>
    ''' Updates the mean data for a given series.
    ''' </summary>
    ''' <param name="seriesToUpdate"></param>
    ''' <param name="yMax">Maximum axis value.</param>
    Public Sub UpdateMeansDisplay(ByVal seriesToUpdate As Series, ByVal meanValue As Double, ByVal yMax As Double)
        seriesToUpdate.Clear()
        ' NaN is the field default, meaning no mean was supplied, so no line is drawn.
        If Not Double.IsNaN(meanValue) Then
            ' Draws a vertical line at the mean from zero up to the tallest bin, on the same axis
            ' as its histogram.
            seriesToUpdate.Add(New Double() {meanValue, meanValue}, New Double() {0.0, yMax}, False)
        End If
    End Sub

    ''' <summary>
    ''' Updates the series and the axes of the plot.
    ''' </summary>
    Public Sub UpdatePlot()
        'Histogram series for wells correlation.
        UpdateSeries(m_WellsSeries, m_WellCorData)
        ' Each histogram must be refilled before its MaxYValue is read. Otherwise the mean line
        ' would take its height from the previous bin count.
        UpdateMeansDisplay(m_WellsMeanLine, m_WellsMean, m_WellsSeries.MaxYValue)

        'Histogram series for reservoir correlation.
        UpdateSeries(m_ResSeries, m_ResCorData)
        UpdateMeansDisplay(m_ResMeanLine, m_ResMean, m_ResSeries.MaxYValue)

        'Histogram series for field correlation.
        UpdateSeries(m_FieldsSeries, m_FieldCorData)
        UpdateMeansDisplay(m_FieldsMeanLine, m_FieldsMean, m_FieldsSeries.MaxYValue)

        'Update the axis scales so that they are in-step.
        With EvvezoTeeChart1.Chart.Axes
            .Left.AutomaticMinimum = False
            .Left.Minimum = 0.0
            ' Counts are whole numbers, so steps below 1 are not allowed.
            If .Left.Increment < 1 Then .Left.Increment = 1

            .Right.AutomaticMinimum = False
            .Right.Minimum = 0.0
            If .Right.Increment < 1 Then .Right.Increment = 1

            'Bottom axis
            .Bottom.Automatic = False
            .Bottom.Minimum = -1.0
            .Bottom.Maximum = 1.0
            ' Matching the step to the bin width puts labels on bin edges. For example, 20 bins
            ' gives a step of 0.1.
            .Bottom.Increment = (2 / m_nBuckets)
        End With
    End Sub

    ''' <summary>
    ''' Displays the editor modal dialog.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub EditButton_Click(sender As Object, e As EventArgs) Handles EditButton.Click
        Try
            Editor1.ShowModal()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Event handler updating the number of buckets.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles nBucketNumericUpDown.ValueChanged
        Try
            numBuckets = Convert.ToInt32(nBucketNumericUpDown.Value)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Calculates a number of buckets and returns a tuple with the midpoint and data sizes.
    ''' </summary>
    ''' <param name="rawData"></param>
    ''' <param name="nBuckets"></param>
    Private Function CalcHistogram(ByVal rawData As IEnumerable(Of Double), Optional nBuckets As Integer = 20) As Double()()
        Dim hist As New MathNet.Numerics.Statistics.Histogram(rawData, nBuckets, -1.0, 1.0)
        ' Element 0 holds the bin midpoints (x) and element 1 holds the counts (y).
        Return New Double()() {hist.BucketMidPoints, hist.BucketDataCounts}
    End Function

    ''' <summary>
    ''' Event handler for checking / unchecking a series in the legend.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked
        Try
            ' Depends on item index matching series index, which Initialize sets up.
            EvvezoTeeChart1.Series(e.Item.Index).Visible = e.Item.Checked
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the current form.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

End Class
