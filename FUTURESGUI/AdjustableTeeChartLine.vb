' Draws a function y = f(x), supplied as a delegate, as a TeeChart FastLine sampled at evenly
' spaced x values, and overlays a Points series of adjustable points that a DragPoint tool lets
' the user drag to reshape or move the line. ApplyFunction samples the delegate between Xminimum
' and Xmaximum, blanks samples outside the range bounds, converts to plot units with the
' multipliers, then clamps each adjustable point into that span and has it refresh. The first Drag
' event of a gesture snapshots axis state and raises AdjustingStarting, later ones raise
' Adjusting, and MouseUp restores the snapshot and raises Adjusted. A right-click menu moves a
' point or the whole line to the clicked sample, locks the drag direction and copies the line
' data, while the nested Bound class supplies constant or computed domain and range limits.
Imports Steema.TeeChart
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart.Tools
Imports Steema.TeeChart.Drawing
Imports EvvezoTaskDialog
Imports System.ComponentModel
Imports System.Text
Public Class AdjustableTeeChartLine
    ''' <summary>
    ''' Substituted by ApplyFunction for samples above FunctionRangeUpperBound, below
    ''' FunctionRangeLowerBound or NaN; on a logarithmic function-y axis a non-positive value is
    ''' replaced by 0.001 in a local copy, leaving this field unchanged.
    ''' </summary>
    Public NullValueForYOutOfFunctionRange As Double = 0.0
    Public FunctionRangeUpperBound As Bound
    Public FunctionRangeLowerBound As Bound
    ''' <summary>
    ''' Substituted when XtoYfn throws for a sample, and also passed as the second argument to
    ''' CDbl_Bounded when scaling sampled y values.
    ''' </summary>
    Public NullValueForYafterExceptionDuringFunctionEvaluation As Double = 0.0
    Public FunctionDomainLowerBound As Bound
    Public FunctionDomainUpperBound As Bound
    ''' <summary>
    ''' When True, function x is plotted on the vertical axis and function y on the horizontal one,
    ''' so every axis lookup and every (x, y) pair handed to a series checks this flag.
    ''' </summary>
    Public PlotXYisFunctionYX As Boolean
    Public XtoYfn As XtoYfunction
    ''' <summary>
    ''' Stored domain ends, used by Xmaximum and Xminimum only when no adjustable point determines
    ''' that end.
    ''' </summary>
    Private m_Xmaximum As Double
    Private m_Xminimum As Double
    ''' <summary>
    ''' Function values are multiplied by these before entering any series; the date cap in Xmaximum
    ''' and Xminimum divides by the x multiplier to get back to function units.
    ''' </summary>
    Public FunctionXtoPlotMultiplier As Double = 1.0
    Public FunctionYtoPlotMultiplier As Double = 1.0
    ''' <summary>
    ''' ApplyFunction evaluates one more sample than the count chosen here, because both ends of the
    ''' domain are included.
    ''' </summary>
    Public nSamplePointsWhenAdjusting As Integer = 500
    Public nSamplePointsWhenNotAdjusting As Integer = 2000
    ''' <summary>
    ''' Raised in this order over one drag gesture: AdjustingStarting once on the first Drag event,
    ''' Adjusting on every successful Drag event, Adjusted on mouse-up.
    ''' </summary>
    Public Event AdjustingStarting(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Adjusting(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Adjusted(ByVal sender As Object, ByVal e As System.EventArgs)
    Private WithEvents m_FastLine As FastLine
    Private WithEvents m_AdjustablePointsSeries As Points
    Private WithEvents m_DragPoint As DragPoint
    ''' <summary>
    ''' A point's position in this list becomes its Index and its position in AdjustablePointsSeries
    ''' through UpdateAdjustablePointsSeriesMembership, and the drag handler relies on that match.
    ''' </summary>
    Private WithEvents m_AdjustablePoints As New List(Of AdjustablePoint)
    Private WithEvents m_ParentTChart As TChart
    Private m_TranslateWhenDragging As Boolean = False
    ''' <summary>
    ''' Set on the first Drag event of a gesture and cleared by MouseUp, so it separates the setup
    ''' pass from later drag events.
    ''' </summary>
    Private m_CurrentlyDragging As Boolean = False
    Private m_PointIndexOnFastLineClicked As Integer
    ''' <summary>
    ''' Axis settings captured when a drag starts and written back on mouse-up, because the drag may
    ''' switch automatic scaling off.
    ''' </summary>
    Private m_AutomaticHorizAxMin, m_AutomaticHorizAxMax As Boolean
    Private m_AutomaticVertAxMin, m_AutomaticVertAxMax As Boolean
    Private m_HorizAx, m_VertAx As Axis
    Private m_MaxDraggingX, m_MaxDraggingY As Double
    Private m_MinDraggingX, m_MinDraggingY As Double
    ''' <summary>
    ''' A tenth of a percent of each axis span, the amount an axis extreme may move during a drag
    ''' before it is frozen.
    ''' </summary>
    Private m_ToleranceForDraggingX, m_ToleranceForDraggingY As Double
    ''' <summary>
    ''' Style to restore on mouse-up, because Alt and Ctrl change DragPoint.Style for the length of
    ''' one drag only.
    ''' </summary>
    Private m_DragPointStyleSpecified As DragPointStyles
    Private m_AdjustablePointBeingDragged As AdjustablePoint
    Private m_Color As Color
    ''' <summary>
    ''' When set, Xminimum or Xmaximum follow that point's CurrentFunctionX instead of the stored
    ''' value.
    ''' </summary>
    Private m_AdjPointDeterminingXmin, m_AdjPointDeterminingXmax As AdjustablePoint
    ''' <summary>
    ''' The determining points are cleared too, so the domain ends fall back to the stored
    ''' m_Xminimum and m_Xmaximum instead of following removed points.
    ''' </summary>
    Public Sub ClearAllAdjustablePoints()
        Me.AdjustablePoints.Clear()
        Me.AdjustablePointsSeries.Clear()
        Me.AdjPointDeterminingXmax = Nothing
        Me.AdjPointDeterminingXmin = Nothing
    End Sub
    ''' <summary>
    ''' Insertion sort that is quadratic in the point count. Example: points with Index 0, 1, 2 at x
    ''' = 5, 3, 5 build the list [0], then [1, 0], then [1, 0, 2], giving IndexInXorder 1, 0, 2, so
    ''' equal x values keep their Index order.
    ''' </summary>
    Private Sub RefreshAdjustablePointsIndicesInXorder()
        ' set up index of adjustable points in order of increasing x
        ' the index in Xorder is placed in the structure AdjustablePoint.IndexInXorder.
        ' Method: Initialise index in Xorder to -1. Then take each adjustable
        ' point in turn, beginning with .Index = 0, and go through all points that have been
        ' Xsorted already and allocate an Xsort index iXsort to the next point that
        ' we come to that passes the following test: It's x value is greater than the AdjustablePoint
        ' being considered (i.e. on the right-hand side of the AdjustablePoint considered),
        ' or it has the same x value as the AdjustablePoint being considered but a larger AdjustedPoint.Index.
        ' (Since two adjustable points typically have the same value of x when they form a "vertical line"
        ' which is a "jump" in the function represented by the adjustable points).
        Dim SortedAdjustablePoints As New List(Of AdjustablePoint)
        Dim currentPointIndexInXorder As Integer
        Dim x_of_Current_AdjPoint As Double
        For Each currentAdjPoint In Me.AdjustablePoints
            ' The counter ends at the position of the last already-sorted point that is not to the
            ' right of the current one, so inserting at counter + 1 places the current point just
            ' after it; -1 means it goes first.
            currentPointIndexInXorder = -1
            x_of_Current_AdjPoint = currentAdjPoint.CurrentFunctionX
            For Each xsortedAdjPoint In SortedAdjustablePoints
                Dim x_of_xsortedPoint As Double = xsortedAdjPoint.CurrentFunctionX
                If ((x_of_xsortedPoint) > x_of_Current_AdjPoint) Or _
                    ((x_of_xsortedPoint = x_of_Current_AdjPoint) And (xsortedAdjPoint.Index > currentAdjPoint.Index)) Then
                    Exit For
                Else
                    currentPointIndexInXorder += 1
                End If
            Next xsortedAdjPoint
            SortedAdjustablePoints.Insert(currentPointIndexInXorder + 1, currentAdjPoint)
        Next
        ' Only IndexInXorder on the points records the order; the temporary list is cleared
        ' afterwards.
        For i As Integer = 0 To SortedAdjustablePoints.Count - 1
            SortedAdjustablePoints(i).IndexInXorder = i
        Next
        SortedAdjustablePoints.Clear()
    End Sub
    ReadOnly Property DragPoint() As DragPoint
        Get
            Return Me.m_DragPoint
        End Get
    End Property
    ''' <summary>
    ''' Picks the axis that carries function x, which is the vertical one when PlotXYisFunctionYX is
    ''' True; Bound.Evaluate uses it to decide whether a domain bound must stay positive.
    ''' </summary>
    ReadOnly Property FunctionX_DisplayedOnLogScale() As Boolean
        Get
            Dim ReturnVal As Boolean = False
            If Me.PlotXYisFunctionYX Then
                If Me.FastLine.GetVertAxis.Logarithmic Then ReturnVal = True
            Else
                If Me.FastLine.GetHorizAxis.Logarithmic Then ReturnVal = True
            End If
            Return ReturnVal
        End Get
    End Property
    ''' <summary>
    ''' Mirror of FunctionX_DisplayedOnLogScale for the axis carrying function y; ApplyFunction
    ''' repeats the same test when choosing its log-scale null values.
    ''' </summary>
    ReadOnly Property FunctionY_DisplayedOnLogScale() As Boolean
        Get
            Dim ReturnVal As Boolean = False
            If Me.PlotXYisFunctionYX Then
                If Me.FastLine.GetHorizAxis.Logarithmic Then ReturnVal = True
            Else
                If Me.FastLine.GetVertAxis.Logarithmic Then ReturnVal = True
            End If
            Return ReturnVal
        End Get
    End Property
    ''' <summary>
    ''' Besides the visibility refresh in the setter, Active together with AdjustablePointsEnabled
    ''' chooses the sample count in ApplyFunction.
    ''' </summary>
    Public Property Active() As Boolean
        Get
            Return m_Active
        End Get
        Set(value As Boolean)
            m_Active = value
            UpdateAdjustablePointVisibility()
        End Set
    End Property
    ''' <summary>
    ''' The points and the DragPoint tool show only when the line is active, adjusting is enabled
    ''' and the FastLine itself is active. Hiding the series also stops the drag handler and the
    ''' menu moves, since both check its Visible flag.
    ''' </summary>
    Friend Sub UpdateAdjustablePointVisibility()
        If Me.Active And Me.AdjustablePointsEnabled And Me.FastLine.Active Then
            Me.m_DragPoint.Active = True
            Me.m_AdjustablePointsSeries.Visible = True
        Else
            Me.m_DragPoint.Active = False
            Me.m_AdjustablePointsSeries.Visible = False
        End If
    End Sub
    Public Property AdjustablePointsEnabled() As Boolean
        Get
            Return m_AdjustablePointsEnabled
        End Get
        Set(ByVal value As Boolean)
            m_AdjustablePointsEnabled = value
            UpdateAdjustablePointVisibility()
        End Set
    End Property
    Private m_AdjustablePointsEnabled As Boolean = True
    Private m_Active As Boolean = True
    ''' <summary>
    ''' Disposes the series and the drag tool but keeps the references, so the properties that read
    ''' them afterwards point at disposed objects.
    ''' </summary>
    Public Sub Delete()
        Me.AdjustablePoints.Clear()
        Me.AdjustablePointsSeries.Dispose()
        Me.FastLine.Dispose()
        Me.m_DragPoint.Dispose()
    End Sub
    ''' <summary>
    ''' Clamping runs in this order: take the determining point or the stored value, raise to the
    ''' stored minimum when no point sets the minimum, apply the domain bounds with the upper bound
    ''' last so it wins a conflict, then cap for dates or overflow. Example: stored maximum 2 with
    ''' stored minimum 5 returns 5 before the domain bounds are applied.
    ''' </summary>
    Public Property Xmaximum() As Double
        Get
            Dim ReturnVal As Double
            If Not Me.AdjPointDeterminingXmax Is Nothing Then
                ReturnVal = Me.AdjPointDeterminingXmax.CurrentFunctionX
            Else
                ReturnVal = m_Xmaximum
            End If
            If Me.AdjPointDeterminingXmin Is Nothing Then
                If ReturnVal < m_Xminimum Then
                    ReturnVal = m_Xminimum
                End If
            End If
            If Not Me.FunctionDomainLowerBound Is Nothing Then
                Dim FnDomainLowerBound As Double = Me.FunctionDomainLowerBound.Evaluate()
                If ReturnVal < FnDomainLowerBound Then ReturnVal = FnDomainLowerBound
            End If
            If Not Me.FunctionDomainUpperBound Is Nothing Then
                Dim FnDomainUpperBound As Double = Me.FunctionDomainUpperBound.Evaluate()
                If ReturnVal > FnDomainUpperBound Then ReturnVal = FnDomainUpperBound
            End If
            If (Me.PlotXYisFunctionYX And Me.FastLine.GetVertAxis.IsDateTime = True) Or _
               (Not Me.PlotXYisFunctionYX And Me.FastLine.GetHorizAxis.IsDateTime = True) Then
                ' If using date time on the x axis, the maximum date value allowed on the x axis is only a fraction
                ' of the max value allowed. Constrain the user to set Xmaximum less than this value
                ' to prevent an unhandled exception in TeeChart (see .MaxDateForTeeChart)
                Dim max_x_value As Double = FUTUREApplicationInGui.MaxDateForTeeChart.ToOADate / Me.FunctionXtoPlotMultiplier
                If ReturnVal > max_x_value Then ReturnVal = max_x_value
                Dim min_x_value As Double = 0.0
                If ReturnVal < min_x_value Then ReturnVal = min_x_value
            Else
                ' prevent numbers overflowing e.g. when overflows doing arithmetic,
                ' and then for example cannot divide by 0 on log scale:
                If ReturnVal > 1.0E+20 Then ReturnVal = 1.0E+20
            End If
            Return ReturnVal
        End Get
        Set(ByVal value As Double)
            ' When a point determines the maximum, only that point moves and m_Xmaximum is left as
            ' it was.
            If Not Me.AdjPointDeterminingXmax Is Nothing Then
                Me.AdjPointDeterminingXmax.CurrentFunctionX = value
            Else
                m_Xmaximum = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same clamping order as Xmaximum, except that the stored maximum caps the value when no point
    ''' determines the maximum, and the overflow cap is at -1e20.
    ''' </summary>
    Public Property Xminimum() As Double
        Get
            Dim ReturnVal As Double
            If Not Me.AdjPointDeterminingXmin Is Nothing Then
                ReturnVal = Me.AdjPointDeterminingXmin.CurrentFunctionX
            Else
                ReturnVal = m_Xminimum
            End If
            If Me.AdjPointDeterminingXmax Is Nothing Then
                If ReturnVal > m_Xmaximum Then
                    ReturnVal = m_Xmaximum
                End If
            End If
            If Not Me.FunctionDomainLowerBound Is Nothing Then
                Dim FnDomainLowerBound As Double = Me.FunctionDomainLowerBound.Evaluate()
                If ReturnVal < FnDomainLowerBound Then ReturnVal = FnDomainLowerBound
            End If
            If Not Me.FunctionDomainUpperBound Is Nothing Then
                Dim FnDomainUpperBound As Double = Me.FunctionDomainUpperBound.Evaluate()
                If ReturnVal > FnDomainUpperBound Then ReturnVal = FnDomainUpperBound
            End If
            If (Me.PlotXYisFunctionYX And Me.FastLine.GetVertAxis.IsDateTime = True) Or _
               (Not Me.PlotXYisFunctionYX And Me.FastLine.GetHorizAxis.IsDateTime = True) Then
                ' If using date time on the x axis, the maximum date value allowed on the x axis is only a fraction
                ' of the max value allowed. Constrain the user to set Xminimum less than this value
                ' to prevent an unhandled exception in TeeChart (see .MaxDateForTeeChart)
                Dim max_x_value As Double = FUTUREApplicationInGui.MaxDateForTeeChart.ToOADate / Me.FunctionXtoPlotMultiplier
                If ReturnVal > max_x_value Then ReturnVal = max_x_value
                Dim min_x_value As Double = 0.0
                If ReturnVal < min_x_value Then ReturnVal = min_x_value
            Else
                ' prevent numbers overflowing e.g. when overflows doing arithmetic,
                ' and then for example cannot divide by 0 on log scale:
                If ReturnVal < -1.0E+20 Then ReturnVal = -1.0E+20
            End If
            Return ReturnVal
        End Get
        Set(ByVal value As Double)
            ' Storing the value in m_Xminimum as well keeps the comparison against m_Xminimum in
            ' the Xmaximum getter current while this point moves.
            If Not Me.AdjPointDeterminingXmin Is Nothing Then
                Me.AdjPointDeterminingXmin.CurrentFunctionX = value
                m_Xminimum = value
            Else
                m_Xminimum = value
            End If
        End Set
    End Property
    Public Property AdjPointDeterminingXmin() As AdjustablePoint
        Get
            Return m_AdjPointDeterminingXmin
        End Get
        Set(ByVal value As AdjustablePoint)
            m_AdjPointDeterminingXmin = value
        End Set
    End Property
    Public Property AdjPointDeterminingXmax() As AdjustablePoint
        Get
            Return m_AdjPointDeterminingXmax
        End Get
        Set(ByVal value As AdjustablePoint)
            m_AdjPointDeterminingXmax = value
        End Set
    End Property
    ReadOnly Property AdjustablePoints() As List(Of AdjustablePoint)
        Get
            Return m_AdjustablePoints
        End Get
    End Property
    ReadOnly Property FastLine() As FastLine
        Get
            Return Me.m_FastLine
        End Get
    End Property
    ReadOnly Property AdjustablePointsSeries() As Points
        Get
            Return m_AdjustablePointsSeries
        End Get
    End Property
    ReadOnly Property Chart() As Chart
        Get
            Return Me.m_FastLine.Chart
        End Get
    End Property
    ''' <summary>
    ''' The points series title is the line title with " adj points" appended.
    ''' </summary>
    Public Property Title() As String
        Get
            Return Me.FastLine.Title
        End Get
        Set(ByVal value As String)
            Me.FastLine.Title = value
            Me.AdjustablePointsSeries.Title = value & " adj points"
        End Set
    End Property
    ''' <summary>
    ''' The range bounds start as constants of plus and minus 1e20, and the domain bounds stay
    ''' Nothing, so only the stored Xmin and Xmax limit x until a caller sets them. The constructor
    ''' draws nothing; the FastLine stays empty until ApplyFunction is called.
    ''' </summary>
    Public Sub New(ByVal ParentChart As TChart, ByRef LineXtoYfn As XtoYfunction, ByVal Xmin As Double, ByVal Xmax As Double, Optional ByVal FnXtoPlotMultiplier As Double = 1.0, Optional ByVal FnYtoPlotMultiplier As Double = 1.0)
        FunctionRangeUpperBound = New Bound(Me, 1.0E+20, Bound.BoundTypes.RangeUpper)
        FunctionRangeLowerBound = New Bound(Me, -1.0E+20, Bound.BoundTypes.RangeLower)

        '----------------------------------------------------
        ' create and setup the line using the fastline tool.
        '----------------------------------------------------
        m_FastLine = New FastLine(ParentChart.Chart)
        Me.m_ParentTChart = ParentChart
        Me.XtoYfn = LineXtoYfn
        Me.Xminimum = Xmin
        Me.Xmaximum = Xmax
        Me.FunctionXtoPlotMultiplier = FnXtoPlotMultiplier
        Me.FunctionYtoPlotMultiplier = FnYtoPlotMultiplier
        Me.m_AdjustablePointsSeries = New Points(Me.Chart)
        With Me.m_AdjustablePointsSeries
            .Legend.Visible = False
            ' With no ordering, the series keeps points in insertion order, so a series index
            ' keeps matching the list position even when x values are out of order.
            .XValues.Order = ValueListOrder.None
            .Pointer.Brush.Color = Color.Red
        End With

        '----------------------------------------------------------------------
        ' create and assign the dragpoint tool to the points.
        '----------------------------------------------------------------------
        m_DragPoint = New DragPoint(Me.Chart)
        With m_DragPoint
            .Active = True
            .Series = Me.m_AdjustablePointsSeries
            ' This default becomes the style restored after each drag unless a menu item changes
            ' it.
            .Style = DragPointStyles.Both
            .Cursor = Steema.TeeChart.Drawing.Cursors.Cross
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the FastLine from XtoYfn and then re-clamps and refreshes every adjustable point;
    ''' it needs to run again after any change to the function, the bounds, the domain or the
    ''' multipliers.
    ''' </summary>
    Public Sub ApplyFunction()

        '----------------------------------------------------
        ' Find the plot points from the function method 
        ' and assign to the chart points series.
        '-----------------------------------------------------
        Dim NumberOfPoints As Integer
        ' The choice depends on whether points are editable, not on whether a drag is in progress.
        If Me.Active And Me.AdjustablePointsEnabled Then
            NumberOfPoints = Me.nSamplePointsWhenAdjusting
        Else ' number of points when not adjusting is normally larger to draw a smoother line
            NumberOfPoints = Me.nSamplePointsWhenNotAdjusting
        End If
        ' Visual Basic array declarations give the upper bound, so each array holds NumberOfPoints
        ' + 1 values.
        Dim XvaluesForFunctionEvaluation(NumberOfPoints), YvaluesForFunctionEvaluation(NumberOfPoints) As Double
        Dim Xmax As Double = Me.Xmaximum
        Dim IncrementInXvalue As Double
        Dim Xmin As Double = Me.Xminimum
        ' Local copies, so the log-scale adjustments below never overwrite the public fields.
        Dim NullValueForYOutOfFunctionRange As Double = Me.NullValueForYOutOfFunctionRange
        Dim NullValueForYafterExceptionDuringFunctionEvaluation As Double = Me.NullValueForYafterExceptionDuringFunctionEvaluation
        Dim ymax As Double = Me.FunctionRangeUpperBound.Evaluate()
        Dim ymin As Double = Me.FunctionRangeLowerBound.Evaluate()
        Dim PlottingXorYonLogScale As Boolean = False
        ' The axis tested is the one carrying function y: horizontal when the plot is swapped,
        ' vertical otherwise.
        If Me.PlotXYisFunctionYX Then
            If Me.FastLine.GetHorizAxis.Logarithmic Then PlottingXorYonLogScale = True
        Else
            If Me.FastLine.GetVertAxis.Logarithmic Then PlottingXorYonLogScale = True
        End If
        If PlottingXorYonLogScale Then
            If Not (NullValueForYOutOfFunctionRange > 0.0) Then NullValueForYOutOfFunctionRange = 0.001
            If Not (NullValueForYafterExceptionDuringFunctionEvaluation > 0.0) Then NullValueForYafterExceptionDuringFunctionEvaluation = 0.001
            ' With a non-positive upper bound every sample would be out of range on a log axis, so
            ' an exception naming the line's Title is thrown before sampling.
            If ymax <= 0 Then Throw New FUTURES.Core.FUTUREException(Me.Title & " - FunctionRangeUpperBound cannot be <= 0.0 for a logarithmic Y axis. Please contact Evvezo - tel +44 20 7946 0000 or email future@support.example. ")
            If Not (ymin > 0.0) Then ymin = 0.001
        End If


        ' work out the length of the time increment |
        ' between each of the plotted points.       |
        IncrementInXvalue = (Xmax - Xmin) / NumberOfPoints


        '----------------------------------------------------
        ' assign each of the plots to the chartpoints series.
        '----------------------------------------------------
        Dim i As Integer
        For i = 0 To NumberOfPoints
            ' calculate x value for this sampled point:
            XvaluesForFunctionEvaluation(i) = Xmin + (i * IncrementInXvalue)
            ' A failure at one x only replaces that sample, so a function undefined on part of the
            ' domain still draws the rest.
            Try
                ' calculate y value for this sampled point:
                YvaluesForFunctionEvaluation(i) = XtoYfn(XvaluesForFunctionEvaluation(i))
            Catch ex As Exception
                ' if exception in trying to evaluate XtoYfn at Xvalues(i), then pass in Null value for y:
                YvaluesForFunctionEvaluation(i) = NullValueForYafterExceptionDuringFunctionEvaluation
            End Try

            ' the calculation of the y-value for this sample point of x may be within
            ' numerical calculation tolerances, yet outside the range between which the 
            ' user wants y to be displayed on the graph. In this case, set it to Null
            ' so it does not get plotted.
            If YvaluesForFunctionEvaluation(i) > ymax Or YvaluesForFunctionEvaluation(i) < ymin Or Double.IsNaN(YvaluesForFunctionEvaluation(i)) Then
                ' this calculated y value it out of the range to be displayed on the graph
                YvaluesForFunctionEvaluation(i) = NullValueForYOutOfFunctionRange
            End If


            ' Scaling to plot units comes after the range check, so the multipliers never affect
            ' which samples are blanked.
            YvaluesForFunctionEvaluation(i) = FUTURES.Core.Utilities.CDbl_Bounded((YvaluesForFunctionEvaluation(i) * Me.FunctionYtoPlotMultiplier), NullValueForYafterExceptionDuringFunctionEvaluation)
            XvaluesForFunctionEvaluation(i) = FUTURES.Core.Utilities.CDbl_Bounded((XvaluesForFunctionEvaluation(i) * Me.FunctionXtoPlotMultiplier), 0.0)
        Next

        ' clear the previous line:
        Me.FastLine.Clear()

        ' Arrays are passed in swapped order here so function x lands on the vertical axis.
        If Me.PlotXYisFunctionYX Then
            Me.FastLine.Add(YvaluesForFunctionEvaluation, XvaluesForFunctionEvaluation, False)
        Else
            Me.FastLine.Add(XvaluesForFunctionEvaluation, YvaluesForFunctionEvaluation, False)
        End If

        Dim AdjustablePoint As AdjustablePoint
        ' Xminimum and Xmaximum are re-read on each iteration, since clamping a point that
        ' determines one of them can change that bound.
        For Each AdjustablePoint In Me.m_AdjustablePoints
            If AdjustablePoint.CurrentFunctionX < Me.Xminimum Then AdjustablePoint.CurrentFunctionX = Me.Xminimum
            If AdjustablePoint.CurrentFunctionX > Me.Xmaximum Then AdjustablePoint.CurrentFunctionX = Me.Xmaximum
            AdjustablePoint.ApplyFunction()
        Next


    End Sub
    ''' <summary>
    ''' Rebuilds the points series from the list in list order and calls SetIndex with each
    ''' position, keeping Index, series index and list position the same. XtoYfn is called without a
    ''' Try here, so an exception from it reaches the caller, and range bounds are not applied.
    ''' </summary>
    Friend Sub UpdateAdjustablePointsSeriesMembership()
        Dim X, Y As Double
        Dim PointIndex As Integer = -1
        Me.AdjustablePointsSeries.Clear()

        For Each adjPoint As AdjustablePoint In Me.AdjustablePoints
            PointIndex += 1
            X = adjPoint.CurrentFunctionX
            Y = Me.XtoYfn(X)
            If Me.PlotXYisFunctionYX Then
                Me.AdjustablePointsSeries.Add(FUTURES.Core.Utilities.CDbl_Bounded(Y * Me.FunctionYtoPlotMultiplier, 0.0), FUTURES.Core.Utilities.CDbl_Bounded(X * Me.FunctionXtoPlotMultiplier, 0.0))
            Else
                Me.AdjustablePointsSeries.Add(FUTURES.Core.Utilities.CDbl_Bounded(X * Me.FunctionXtoPlotMultiplier, 0.0), FUTURES.Core.Utilities.CDbl_Bounded(Y * Me.FunctionYtoPlotMultiplier, 0.0))
            End If
            adjPoint.SetIndex(PointIndex)
        Next

    End Sub
    ''' <summary>
    ''' One colour drives both the line and the point markers.
    ''' </summary>
    Public Property Color() As Color
        Get
            Return m_Color
        End Get
        Set(ByVal value As Color)
            ' set the color of the chartseries line and points.
            Me.m_Color = value
            Me.m_FastLine.Color = Me.m_Color
            Me.m_AdjustablePointsSeries.Pointer.Brush.Color = Me.m_Color
        End Set
    End Property
    ''' <summary>
    ''' The first event of a gesture snapshots axis limits and automatic flags, reads modifier keys
    ''' and records every point's starting plot position; later events only freeze axes that have
    ''' started to move. Every event then passes the dragged point the translate decision and raises
    ''' Adjusting.
    ''' </summary>
    Private Sub m_DragPoint_Drag(ByVal sender As DragPoint, ByVal index As Integer) Handles m_DragPoint.Drag
        Try
            ' Nothing happens while the points are hidden or when the dragged series point is
            ' null.
            If Me.m_AdjustablePointsSeries.Visible = False Then Exit Sub
            If Me.m_AdjustablePointsSeries.IsNull(index) Then Exit Sub
            If Not Me.m_CurrentlyDragging Then
                ' Sorting comes before AdjustingStarting so handlers of that event and the dragged
                ' point see a current IndexInXorder.
                RefreshAdjustablePointsIndicesInXorder()
                RaiseEvent AdjustingStarting(Me, New System.EventArgs)
                ' The index supplied by DragPoint is a series index and is used directly as a list
                ' index, which holds because of the ordering rule set in the constructor.
                Me.m_AdjustablePointBeingDragged = Me.m_AdjustablePoints(index)
                '------------------------------------------------
                ' We are entering the drag procedure for the 
                ' first time on this occasion the moving a point.
                ' initialise objects that are repeatedly used.
                '------------------------------------------------
                Me.m_HorizAx = Me.AdjustablePointsSeries.GetHorizAxis
                Me.m_VertAx = Me.AdjustablePointsSeries.GetVertAxis
                Me.m_AutomaticHorizAxMin = Me.m_HorizAx.AutomaticMinimum
                Me.m_AutomaticHorizAxMax = Me.m_HorizAx.AutomaticMaximum
                Me.m_AutomaticVertAxMin = Me.m_VertAx.AutomaticMinimum
                Me.m_AutomaticVertAxMax = Me.m_VertAx.AutomaticMaximum
                Me.m_MaxDraggingX = Me.m_HorizAx.MaxXValue
                Me.m_MinDraggingX = Me.m_HorizAx.MinXValue
                ' Example: a horizontal axis spanning 0 to 200 gives a tolerance of 0.2.
                Me.m_ToleranceForDraggingX = 0.001 * (Me.m_HorizAx.MaxXValue - Me.m_HorizAx.MinXValue)
                Me.m_MaxDraggingY = Me.m_VertAx.MaxYValue
                Me.m_MinDraggingY = Me.m_VertAx.MinYValue
                Me.m_ToleranceForDraggingY = 0.001 * (Me.m_VertAx.MaxYValue - Me.m_VertAx.MinYValue)
                Me.m_DragPointStyleSpecified = Me.m_DragPoint.Style
                ' Alt locks dragging to X and Ctrl to Y; the third test comes last so holding both
                ' gives Both.
                If (System.Windows.Forms.Control.ModifierKeys And Keys.Alt) = Keys.Alt Then Me.m_DragPoint.Style = DragPointStyles.X
                If (System.Windows.Forms.Control.ModifierKeys And Keys.Control) = Keys.Control Then Me.m_DragPoint.Style = DragPointStyles.Y
                If (System.Windows.Forms.Control.ModifierKeys And (Keys.Alt Or Keys.Control)) = (Keys.Alt Or Keys.Control) Then Me.m_DragPoint.Style = DragPointStyles.Both

                ' With Y-only dragging on an unswapped plot, each series point is snapped
                ' horizontally to its stored function x in plot units, so the locked coordinate
                ' matches the stored value exactly before the drag starts.
                If (Me.m_DragPoint.Style = DragPointStyles.Y) And (Me.PlotXYisFunctionYX = False) Then
                    For i As Integer = 0 To Me.AdjustablePoints.Count - 1
                        Me.AdjustablePointsSeries.XValues(i) = Me.FunctionXtoPlotMultiplier * Me.AdjustablePoints(i).CurrentFunctionX
                    Next i
                End If

                ' The swapped case of the same snap: function x is on the vertical axis, so the Y
                ' values are reset when dragging is locked to X.
                If (Me.m_DragPoint.Style = DragPointStyles.X) And (Me.PlotXYisFunctionYX = True) Then
                    For i As Integer = 0 To Me.AdjustablePoints.Count - 1
                        Me.AdjustablePointsSeries.YValues(i) = Me.FunctionXtoPlotMultiplier * Me.AdjustablePoints(i).CurrentFunctionX
                    Next i
                End If

                ' Every point records its starting plot position here, not only the one being
                ' dragged.
                For Each adjustablepoint In Me.AdjustablePoints
                    adjustablepoint.ReadPlotXandYatStartOfDragging()
                Next

                Me.m_CurrentlyDragging = True
            Else

                '----------------------------------------
                ' This is set to detect if user pushes on
                ' maximum or minimum to change axis, in which
                ' case stop point being dragged off ends.
                '------------------------------------------
                If Math.Abs(Me.m_HorizAx.MaxXValue - Me.m_MaxDraggingX) > Me.m_ToleranceForDraggingX Then
                    Me.m_HorizAx.AutomaticMaximum = False
                End If
                If Math.Abs(Me.m_HorizAx.MinXValue - Me.m_MinDraggingX) > Me.m_ToleranceForDraggingX Then
                    Me.m_HorizAx.AutomaticMinimum = False
                End If
                If Math.Abs(Me.m_VertAx.MaxYValue - Me.m_MaxDraggingY) > Me.m_ToleranceForDraggingY Then
                    Me.m_VertAx.AutomaticMaximum = False
                End If
                If Math.Abs(Me.m_VertAx.MinYValue - Me.m_MinDraggingY) > Me.m_ToleranceForDraggingY Then
                    Me.m_VertAx.AutomaticMinimum = False
                End If

            End If


            Dim LineTranslatedWithUserMove As Boolean
            ' Shift inverts translate mode for this event only. Example: with
            ' TranslateWhenDragging False, a drag with Shift held passes True.
            If (System.Windows.Forms.Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                LineTranslatedWithUserMove = Not Me.TranslateWhenDragging
            Else
                LineTranslatedWithUserMove = Me.TranslateWhenDragging
            End If
            Me.m_AdjustablePointBeingDragged.SetFunctionXandY(LineTranslatedWithUserMove)

            RaiseEvent Adjusting(Me, New System.EventArgs)

        Catch ex As Exception           ' do not raise event adjusted
            Try
                Me.m_AdjustablePointBeingDragged.ApplyFunction()
            Catch ex2 As Exception
                ' Do nothing, just do not want the exception to go further up the call chain
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' A double-click anywhere on the parent chart toggles translate mode, and the setter updates
    ''' both cursors.
    ''' </summary>
    Private Sub m_ParentTChart_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_ParentTChart.MouseDoubleClick
        Try
            If Me.TranslateWhenDragging = False Then
                Me.TranslateWhenDragging = True
            Else
                Me.TranslateWhenDragging = False
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub
    Private m_ContextMenuStrip As ContextMenuStrip
    Private WithEvents m_MovePointMenuItem As ToolStripMenuItem
    Private WithEvents m_MoveLineMenuItem As ToolStripMenuItem
    Private WithEvents m_BendLineMenuItem As ToolStripMenuItem
    Private WithEvents m_X_ConstantMenuItem As ToolStripMenuItem
    Private WithEvents m_Y_ConstantMenuItem As ToolStripMenuItem
    Private WithEvents m_CopyLineData As ToolStripMenuItem
    ''' <summary>
    ''' The hand cursor marks translate mode on both the drag tool and the chart; leaving it
    ''' restores the cross and the default cursor.
    ''' </summary>
    Public Property TranslateWhenDragging() As Boolean
        Get
            Return m_TranslateWhenDragging
        End Get
        Set(ByVal value As Boolean)
            If value Then
                m_TranslateWhenDragging = True
                Me.m_DragPoint.Cursor = Steema.TeeChart.Drawing.Cursors.Hand
                Me.m_ParentTChart.Cursor = System.Windows.Forms.Cursors.Hand
            Else
                m_TranslateWhenDragging = False

                Me.m_DragPoint.Cursor = Steema.TeeChart.Drawing.Cursors.Cross
                Me.m_ParentTChart.Cursor = System.Windows.Forms.Cursors.Default
            End If
        End Set
    End Property
    ''' <summary>
    ''' Acts only at the end of a drag started by the handler above, so ordinary clicks are ignored.
    ''' Translate mode is switched off after every drag, and secondary points are recentred before
    ''' Adjusted so that handlers see final positions.
    ''' </summary>
    Private Sub m_ParentTChart_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_ParentTChart.MouseUp
        Try
            If Not Me.m_CurrentlyDragging Then Exit Sub
            Me.m_CurrentlyDragging = False
            Me.TranslateWhenDragging = False

            Me.m_HorizAx.AutomaticMinimum = Me.m_AutomaticHorizAxMin
            Me.m_HorizAx.AutomaticMaximum = Me.m_AutomaticHorizAxMax
            Me.m_VertAx.AutomaticMinimum = Me.m_AutomaticVertAxMin
            Me.m_VertAx.AutomaticMaximum = Me.m_AutomaticVertAxMax

            Me.m_DragPoint.Style = Me.m_DragPointStyleSpecified
            For Each adjPoint As AdjustablePoint In Me.AdjustablePoints
                If Not adjPoint.IsSecondary Then Continue For
                adjPoint.MoveToMidOfBracketingPoints()
            Next
            RaiseEvent Adjusted(Me, New System.EventArgs)
            Me.m_AdjustablePointBeingDragged = Nothing

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on both series, but only the right button opens the menu. The index comes
    ''' from hit-testing the FastLine, so a click on a point away from the line gives -1, which is
    ''' clamped to the first sample.
    ''' </summary>
    Private Sub m_FastLine_Click(ByVal sender As Object, ByVal e As Steema.TeeChart.Drawing.MouseEventArgs) Handles m_FastLine.Click, m_AdjustablePointsSeries.Click

        Try

            If CType(e.Button, System.Windows.Forms.MouseButtons) = System.Windows.Forms.MouseButtons.Right Then
                Me.m_PointIndexOnFastLineClicked = Me.m_FastLine.Clicked(e.X, e.Y)
                If Me.m_PointIndexOnFastLineClicked < 0 Then Me.m_PointIndexOnFastLineClicked = 0
                Dim Location As System.Drawing.Point
                Location = System.Windows.Forms.Cursor.Position
                Me.ContextMenuStrip.Show(Location)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one row per FastLine sample, x then y separated by a tab, each formatted with 15
    ''' significant digits and ended by a CR. Values are in plot units and in series order, so on a
    ''' swapped plot the first column holds function y.
    ''' </summary>
    Private Sub CopyLineDataToClipboard()
        ' Capacity is a size estimate of 50 characters per row; the builder grows past it if
        ' needed.
        Dim sb As New System.Text.StringBuilder(Me.m_FastLine.Count * 50)
        Dim i As Integer
        Dim tab As Char = System.Convert.ToChar(9)          ' 9 = tab
        ' The line break is CR+LF in Windows. CR forces return to start of line; 
        ' LF forces 1 line down. In Linux, it is just LF.
        ' When you want a line break in a string, you force it with \r.
        ' However when this string is pasted into e.g. Excel, Word, UltraEdit
        ' it is converted to the linebreak correct for that host.
        Dim carriageReturnString As Char = System.Convert.ToChar(13)

        For i = 0 To Me.m_FastLine.Count - 1
            sb.Append(Me.m_FastLine.XValues(i).ToString("G15"))
            sb.Append(tab) ' 9 is the ASCII value for tab character
            sb.Append(Me.m_FastLine.YValues(i).ToString("G15"))

            sb.Append(carriageReturnString)

        Next
        Clipboard.Clear()
        Clipboard.SetData(DataFormats.Text, sb.ToString())
        EvvezoMessageBox.Show("Chart line '" & Me.Title & "' data copied to clipboard", "Evvezo FUTURES")
    End Sub
    Private Sub SetUpContextMenu()

        Me.m_ContextMenuStrip = New ContextMenuStrip
        Me.m_MovePointMenuItem = New ToolStripMenuItem("Move Point")
        Me.m_ContextMenuStrip.Items.Add(Me.m_MovePointMenuItem)
        Me.m_MoveLineMenuItem = New ToolStripMenuItem("Move Line")
        Me.m_ContextMenuStrip.Items.Add(Me.m_MoveLineMenuItem)
        Me.m_ContextMenuStrip.Items.Add(New ToolStripSeparator)
        Me.m_Y_ConstantMenuItem = New ToolStripMenuItem("Drag X (keep Y constant)")
        Me.m_ContextMenuStrip.Items.Add(Me.m_Y_ConstantMenuItem)
        Me.m_X_ConstantMenuItem = New ToolStripMenuItem("Drag Y (keep X constant)")
        Me.m_ContextMenuStrip.Items.Add(Me.m_X_ConstantMenuItem)
        Me.m_ContextMenuStrip.Items.Add(New ToolStripSeparator)
        Me.m_CopyLineData = New ToolStripMenuItem("Copy Line Data")
        Me.m_ContextMenuStrip.Items.Add(Me.m_CopyLineData)

    End Sub

    ''' <summary>
    ''' The menu is built on first use, and on each read the two direction items are re-checked from
    ''' the current DragPoint.Style, so the marks always match the active style when the menu opens.
    ''' </summary>
    Public ReadOnly Property ContextMenuStrip() As ContextMenuStrip
        Get
            If Me.m_ContextMenuStrip Is Nothing Then
                SetUpContextMenu()
            End If
            Me.m_X_ConstantMenuItem.Checked = False
            Me.m_Y_ConstantMenuItem.Checked = False
            Select Case Me.m_DragPoint.Style
                Case DragPointStyles.X
                    Me.m_Y_ConstantMenuItem.Checked = True
                Case DragPointStyles.Y
                    Me.m_X_ConstantMenuItem.Checked = True
            End Select
            Return Me.m_ContextMenuStrip
        End Get
    End Property

    ''' <summary>
    ''' Moves the nearer adjustable point to the clicked sample and leaves later drags moving single
    ''' points.
    ''' </summary>
    Private Sub m_MovePointMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_MovePointMenuItem.Click
        Try
            Me.MoveAppropriateAdjPointToClickedPoint()
            Me.TranslateWhenDragging = False

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the nearest primary, non-transparent points strictly left and right of ChartX,
    ''' either of which may be Nothing. A point exactly at ChartX replaces the far side: with ChartX
    ''' 5, a lower point at 4 and an upper point at 8, the gap 1 is smaller than 3, so the result is
    ''' (lower, exact). With no lower point, lowerDiff stays at MinValue, making the lower gap huge,
    ''' so the exact point becomes element 0.
    ''' </summary>
    Friend Function GetBracketingPrimaryAdjPoints(ByVal ChartX As Double) As AdjustablePoint()
        Dim lowerPoint, upperPoint As AdjustablePoint
        Dim lowerDiff As Double = System.Double.MinValue ' if the first AdjustablePointDragging.XhasSameValueAsChartX = True then lowerdiff never gets set
        Dim upperDiff As Double = System.Double.MaxValue ' as above 
        Dim pointDraggingXhasSameValueAsChartX As AdjustablePoint = Nothing
        Dim twoBracketingPoints(1) As AdjustablePoint
        For Each AdjustablePointDragging As AdjustablePoint In Me.AdjustablePoints
            ' Starting plot positions are refreshed on every point before CurrentPlotX is
            ' compared.
            AdjustablePointDragging.ReadPlotXandYatStartOfDragging()
            If AdjustablePointDragging.IsTransparent Then Continue For ' do not set yourself as bracketing points
            If AdjustablePointDragging.IsSecondary Then Continue For ' do not set yourself as bracketing points
            If AdjustablePointDragging.CurrentPlotX < ChartX Then
                If AdjustablePointDragging.CurrentPlotX > lowerDiff Then
                    lowerPoint = AdjustablePointDragging
                    lowerDiff = AdjustablePointDragging.CurrentPlotX
                End If
            ElseIf AdjustablePointDragging.CurrentPlotX = ChartX Then
                pointDraggingXhasSameValueAsChartX = AdjustablePointDragging
            ElseIf AdjustablePointDragging.CurrentPlotX > ChartX Then
                If AdjustablePointDragging.CurrentPlotX < upperDiff Then
                    upperPoint = AdjustablePointDragging
                    upperDiff = AdjustablePointDragging.CurrentPlotX
                End If
            End If
        Next AdjustablePointDragging
        If pointDraggingXhasSameValueAsChartX Is Nothing Then
            twoBracketingPoints(0) = lowerPoint
            twoBracketingPoints(1) = upperPoint
        Else
            If (ChartX - lowerDiff) < (upperDiff - ChartX) Then
                twoBracketingPoints(0) = lowerPoint
                twoBracketingPoints(1) = pointDraggingXhasSameValueAsChartX
            Else
                twoBracketingPoints(0) = pointDraggingXhasSameValueAsChartX
                twoBracketingPoints(1) = upperPoint
            End If
        End If
        Return twoBracketingPoints
    End Function

    ''' <summary>
    ''' Moves one primary point onto the FastLine sample last right-clicked, then recentres
    ''' secondary points and raises Adjusted without any Adjusting events.
    ''' </summary>
    Private Sub MoveAppropriateAdjPointToClickedPoint()
        Dim ChartX As Double = Me.m_FastLine(Me.m_PointIndexOnFastLineClicked).X
        Dim ChartY As Double = Me.m_FastLine(Me.m_PointIndexOnFastLineClicked).Y
        If Not Me.m_AdjustablePointsSeries.Visible Then Exit Sub
        Dim twoBracketingPoints() As AdjustablePoint = GetBracketingPrimaryAdjPoints(ChartX)
        Dim pointToMoveToClickPoint As AdjustablePoint = Nothing
        ' When only one bracketing point exists, it is the one moved; with both present, the one
        ' off the visible chart area is moved if the other is visible.
        If twoBracketingPoints(0) Is Nothing Then
            If twoBracketingPoints(1) Is Nothing Then
                ' points pair do not exist
                Exit Sub
            Else
                pointToMoveToClickPoint = twoBracketingPoints(1)
            End If
        ElseIf twoBracketingPoints(1) Is Nothing Then
            pointToMoveToClickPoint = twoBracketingPoints(0)
        ElseIf twoBracketingPoints(1).IsWithinVisableAreaOnChart Then
            If Not twoBracketingPoints(0).IsWithinVisableAreaOnChart Then
                pointToMoveToClickPoint = twoBracketingPoints(0)
            End If
        ElseIf twoBracketingPoints(0).IsWithinVisableAreaOnChart Then
            pointToMoveToClickPoint = twoBracketingPoints(1)
        End If
        If pointToMoveToClickPoint Is Nothing Then
            ' Otherwise the nearer point in plot x moves. Example: ChartX 5 with points at 3 and 6
            ' gives 1 < 2, so the upper point moves; a tie moves the lower one.
            If (twoBracketingPoints(1).CurrentPlotX - ChartX) < (ChartX - twoBracketingPoints(0).CurrentPlotX) Then
                pointToMoveToClickPoint = twoBracketingPoints(1)
            Else
                pointToMoveToClickPoint = twoBracketingPoints(0)
            End If
        End If

        ' The clicked sample's coordinates are written into the chosen point's series entry, then
        ' SetFunctionXandY is called with False, the same flag the drag handler passes when not
        ' translating.
        Dim PointToMoveOnAdjustablePointSeries As SeriesXYPoint = Me.AdjustablePointsSeries(pointToMoveToClickPoint.Index)
        PointToMoveOnAdjustablePointSeries.X = ChartX
        PointToMoveOnAdjustablePointSeries.Y = ChartY
        pointToMoveToClickPoint.SetFunctionXandY(False)
        For Each jumpPoint As AdjustablePoint In Me.AdjustablePoints
            If jumpPoint.IsSecondary Then jumpPoint.MoveToMidOfBracketingPoints()
        Next

        RaiseEvent Adjusted(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Same move as Move Point, but it leaves translate mode on, so the next drag moves the whole
    ''' line.
    ''' </summary>
    Private Sub m_MoveLineMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_MoveLineMenuItem.Click
        Try
            Me.MoveAppropriateAdjPointToClickedPoint()
            Me.TranslateWhenDragging = True
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Toggles between Y-only and Both. Drag start saves this style as the one restored on
    ''' mouse-up, so the choice outlasts a drag.
    ''' </summary>
    Private Sub m_X_ConstantMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_X_ConstantMenuItem.Click
        Try
            If Me.m_DragPoint.Style <> DragPointStyles.Y Then
                Me.m_DragPoint.Style = DragPointStyles.Y
            Else
                Me.m_DragPoint.Style = DragPointStyles.Both
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Toggles between X-only and Both, mirroring the handler above.
    ''' </summary>
    Private Sub m_Y_ConstantMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Y_ConstantMenuItem.Click
        Try
            If Me.m_DragPoint.Style <> DragPointStyles.X Then
                Me.m_DragPoint.Style = DragPointStyles.X
            Else
                Me.m_DragPoint.Style = DragPointStyles.Both
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub m_CopyLineData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_CopyLineData.Click
        Try

            Call Me.CopyLineDataToClipboard()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Errors thrown by this delegate are caught per sample in ApplyFunction but not in
    ''' UpdateAdjustablePointsSeriesMembership.
    ''' </summary>
    Public Delegate Function XtoYfunction(ByVal x As Double) As Double
    ''' <summary>
    ''' A bound is either a constant or a parameterless function read on every Evaluate. Its type
    ''' decides which log-scale check keeps it positive.
    ''' </summary>
    Public Class Bound
        Public Delegate Function ParameterlessFunction() As Double
        Private m_Function As ParameterlessFunction
        Private m_ParentLine As AdjustableTeeChartLine
        Private m_ConstantValue As Double
        Private m_MyBoundType As BoundTypes
        Public Enum BoundTypes
            DomainLower = 0
            DomainUpper = 1
            RangeLower = 2
            RangeUpper = 3
        End Enum
        Public Sub New(ByVal Parent_Line As AdjustableTeeChartLine, ByVal FunctionGivingValueOfBound As ParameterlessFunction, ByVal BoundType As BoundTypes)
            Me.m_ParentLine = Parent_Line
            Me.m_Function = FunctionGivingValueOfBound
            Me.m_MyBoundType = BoundType
        End Sub
        ''' <summary>
        ''' This constructor leaves the function Nothing, so Evaluate returns the constant.
        ''' </summary>
        Public Sub New(ByVal Parent_Line As AdjustableTeeChartLine, ByVal ConstantValueOfBound As Double, ByVal BoundType As BoundTypes)
            Me.m_ParentLine = Parent_Line
            Me.m_ConstantValue = ConstantValueOfBound
            Me.m_MyBoundType = BoundType
        End Sub
        Public Property ConstantValue() As Double
            Get
                Return Me.m_ConstantValue
            End Get
            Set(ByVal value As Double)
                ' Assigning a constant discards any function, turning a computed bound into a
                ' fixed one.
                Me.m_Function = Nothing
                Me.m_ConstantValue = value
            End Set
        End Property
        ''' <summary>
        ''' A value of zero or less becomes 0.001 only when its axis is logarithmic: domain types
        ''' check the function-x axis, range types the function-y axis. Example: the default range
        ''' lower bound of -1e20 evaluates to 0.001 when function y is on a log axis and stays -1e20
        ''' otherwise.
        ''' </summary>
        Public Function Evaluate() As Double
            Dim ReturnVal As Double
            If Me.m_Function IsNot Nothing Then
                ReturnVal = Me.m_Function.Invoke()
            Else
                ReturnVal = Me.ConstantValue
            End If
            If ReturnVal <= 0 Then
                If Me.m_MyBoundType = BoundTypes.DomainLower Or Me.m_MyBoundType = BoundTypes.DomainUpper Then
                    If Me.m_ParentLine.FunctionX_DisplayedOnLogScale Then
                        ReturnVal = 0.001
                    End If
                ElseIf Me.m_ParentLine.FunctionY_DisplayedOnLogScale Then
                    ReturnVal = 0.001
                End If
            End If
            Return ReturnVal
        End Function
    End Class
End Class
