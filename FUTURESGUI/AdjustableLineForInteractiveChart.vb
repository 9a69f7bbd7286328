''' <summary>
''' An adjustable chart line that ties a function curve to an interactive chart form and a scenario
''' entity. The constructor builds the base line on the form's chart, registers the line with the
''' form, sets a number format on its adjustable points and sets a lower range bound of zero.
''' UpdatePredictionStartAndEndPoints evaluates the function at the optional prediction start and
''' end X callbacks. It adds those points to the form's marker series for the line's vertical axis,
''' swapping coordinates when the plot is transposed and skipping non-positive values on a
''' logarithmic axis.
''' </summary>
Class AdjustableLineForInteractiveChart
    Inherits AdjustableTeeChartLine

    Friend ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints As String = ""

    Private m_ParentInteractiveChart As InteractiveChartForm
    Private m_ParentEntity As FUTURES.Core.EntityInScenario

    Delegate Function ParameterlessFn() As Double

    ''' <summary>
    ''' Either callback may be left Nothing, in which case its marker is not added.
    ''' </summary>
    Friend PredictionStart_X As ParameterlessFn
    Friend PredictionEnd_X As ParameterlessFn


    Public Sub New(
    Parent_InteractiveChart As InteractiveChartForm,
    Parent_Entity As FUTURES.Core.EntityInScenario,
    ByRef LineXtoYfn As AdjustableTeeChartLine.XtoYfunction,
    Xmin As Double, Xmax As Double,
    Optional FnXtoPlotMultiplier As Double = 1,
    Optional FnYtoPlotMultiplier As Double = 1)

        MyBase.New(Parent_InteractiveChart.Chart1, LineXtoYfn, Xmin, Xmax, FnXtoPlotMultiplier, FnYtoPlotMultiplier)

        m_ParentEntity = Parent_Entity
        m_ParentInteractiveChart = Parent_InteractiveChart

        ' The fields are assigned before this call, so the form receives a line whose parent chart
        ' and entity are already set.
        ParentInteractiveChart.AddAdjustableLine(Me)

        AdjustablePointsSeries.ValueFormat = "#,##0"

        FunctionRangeLowerBound = New Bound(Me, 0, Bound.BoundTypes.RangeLower)
    End Sub
    Public ReadOnly Property ParentInteractiveChart As InteractiveChartForm
        Get
            Return m_ParentInteractiveChart
        End Get
    End Property
    Public ReadOnly Property ParentEntity As FUTURES.Core.EntityInScenario
        Get
            Return m_ParentEntity
        End Get
    End Property
    Friend ReadOnly Property PredictionStartAndEndPoints As Steema.TeeChart.Styles.Points
        Get
            ' Lines on the left axis share one marker series on the form, and every other line
            ' uses the right-axis series.
            If Me.AdjustablePointsSeries.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Left Then
                Return Me.ParentInteractiveChart.PredictionStartAndEndPoints_OnLeftAxis
            Else
                Return Me.ParentInteractiveChart.PredictionStartAndEndPoints_OnRightAxis
            End If

        End Get
    End Property
    Friend Sub UpdatePredictionStartAndEndPoints()

        ' Hidden lines add no markers. Points are appended without clearing the series, so
        ' repeated calls add more markers.
        If Me.FastLine.Visible Then

            Dim PredStartX_Value, PredEndX_Value As Double

            If Not PredictionStart_X Is Nothing Then

                ' Both coordinates are scaled from function units to plot units. For example, with
                ' an X multiplier of 1000, a start X of 2.5 plots at 2500.
                PredStartX_Value = FUTURES.Core.Utilities.CDbl_Bounded(FunctionXtoPlotMultiplier * PredictionStart_X())
                Dim PredStartY_Value As Double = FUTURES.Core.Utilities.CDbl_Bounded(FunctionYtoPlotMultiplier * XtoYfn(PredictionStart_X()))

                ' When the plot is transposed, the function's Y goes on the horizontal axis. A
                ' logarithmic axis cannot show zero or negative values, so such a point is
                ' skipped.
                If Not PlotXYisFunctionYX Then
                    If (PredStartY_Value > 0 OrElse Not PredictionStartAndEndPoints.GetVertAxis.Logarithmic) Then _
                        PredictionStartAndEndPoints.Add(PredStartX_Value, PredStartY_Value)
                Else
                    If (PredStartY_Value > 0 OrElse Not PredictionStartAndEndPoints.GetHorizAxis.Logarithmic) Then _
                        PredictionStartAndEndPoints.Add(PredStartY_Value, PredStartX_Value)
                End If
            End If

            If Not PredictionEnd_X Is Nothing Then

                PredEndX_Value = FUTURES.Core.Utilities.CDbl_Bounded(FunctionXtoPlotMultiplier * PredictionEnd_X())
                Dim PredEndY_Value As Double = FUTURES.Core.Utilities.CDbl_Bounded(FunctionYtoPlotMultiplier * XtoYfn(PredictionEnd_X()))


                If Not PlotXYisFunctionYX Then
                    If (PredEndY_Value > 0 OrElse Not PredictionStartAndEndPoints.GetVertAxis.Logarithmic) Then _
                        PredictionStartAndEndPoints.Add(PredEndX_Value, PredEndY_Value)
                Else
                    If (PredEndY_Value > 0 OrElse Not PredictionStartAndEndPoints.GetHorizAxis.Logarithmic) Then _
                        PredictionStartAndEndPoints.Add(PredEndY_Value, PredEndX_Value)
                End If
            End If
        End If
    End Sub
End Class
