Option Strict On
Option Explicit On
Option Infer Off
Imports Steema.TeeChart
Imports System.Drawing
Imports System.Math
Imports FUTURES.TeeChartFormatting

Public Class AdjustablePoint

    'A single colletion of AdjustablePoint objects will be used to parent the entire set of AdjustablePoints, including primary and secondary points.

    ''' <summary>
    ''' The Parent Object: The AdjustableTeeChartLine that contains this AdjustablePoint
    ''' </summary>
    ''' <remarks></remarks>
    Public ParentLine As AdjustableTeeChartLine

    ''' <summary>
    ''' In ParentLine.AdjustablePoints, where is this AdjustablePoint ?
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Index As Integer

    ''' <summary>
    ''' Index of this AdjustablePoint according to CurrentFunctionX increasing (different than Index)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IndexInXorder As Integer

    ''' <summary>
    ''' When the user drags a point in PlotMode the mouse cursor should be within this tolerance
    ''' before the point is selected when the drag begins
    ''' </summary>
    ''' <remarks></remarks>
    Public Tolerance As Double = 0.000000001

    ''' <summary>
    ''' The X coordinate of this point when plotted on its non-log scale
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_CurrentFunctionX As Double

    ''' <summary>
    ''' The Y coordinate of this point when plotted on its non-log scale
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_CurrentFunctionY As Double

    ''' <summary>
    ''' These are the plot coordinates captured by ReadPlotXandYatStartOfDragging. They are the
    ''' base for translating all points during a drag.
    ''' </summary>
    Dim m_PlotXatStartOfDragging As Double
    Dim m_PlotYatStartOfDragging As Double

    ''' <summary>
    ''' The point only moves when both bracketing points exist. For example, with brackets at 2
    ''' and 8 it moves to 5.
    ''' </summary>
    Public Sub MoveToMidOfBracketingPoints()
        Dim BracketingAdjPoints() As AdjustablePoint = ParentLine.GetBracketingPrimaryAdjPoints(CurrentPlotX)
        If BracketingAdjPoints(0) IsNot Nothing And BracketingAdjPoints(1) IsNot Nothing Then
            Me.CurrentFunctionX = 0.5 * (BracketingAdjPoints(0).CurrentFunctionX + BracketingAdjPoints(1).CurrentFunctionX)
            Me.ApplyFunction()
        End If
    End Sub

    ''' <summary>
    ''' SetFunctionXandY reads every point's start position, so this must run for all points
    ''' when a drag begins, not only for the dragged one.
    ''' </summary>
    Friend Sub ReadPlotXandYatStartOfDragging()
        With ParentLine.AdjustablePointsSeries
            m_PlotXatStartOfDragging = .XValues(Index)
            m_PlotYatStartOfDragging = .YValues(Index)
        End With
    End Sub
    ReadOnly Property IsTransparent As Boolean
        Get
            ' A null series entry is what this point's transparency is based on.
            Return ParentLine.AdjustablePointsSeries.IsNull(Index)
        End Get
    End Property
    ReadOnly Property PlotXatStartOfDragging As Double
        Get
            Return m_PlotXatStartOfDragging
        End Get
    End Property
    ReadOnly Property PlotYatStartOfDragging As Double
        Get
            Return m_PlotYatStartOfDragging
        End Get
    End Property

    ReadOnly Property IsWithinVisableAreaOnChart As Boolean
        Get
            ' Reading this property also recomputes Y and rewrites the series entry for this
            ' point.
            ApplyFunction() '<-This step insures the function ParentLine.AdjustablePointsSeries is up to date.

            Dim HorizAxis As Axis = ParentLine.AdjustablePointsSeries.GetHorizAxis
            If CurrentPlotX > HorizAxis.Maximum Then
                Return False
            ElseIf CurrentPlotX < HorizAxis.Minimum Then
                Return False
            Else
                ' x is in range so far now look at y.
                HorizAxis = Nothing
                Dim YAxis As Axis = ParentLine.AdjustablePointsSeries.GetVertAxis
                If CurrentPlotY > YAxis.Maximum Then
                    Return False
                Else
                    ' When the Y axis is automatic and logarithmic, 0.1 is used as the lower
                    ' limit in place of YAxis.Minimum. Both axis limits count as inside.
                    Dim ActualMinimumOnLogAxis As Double
                    If YAxis.Automatic And YAxis.Logarithmic Then
                        ActualMinimumOnLogAxis = 0.1
                    Else
                        ActualMinimumOnLogAxis = YAxis.Minimum
                    End If

                    If CurrentPlotY < ActualMinimumOnLogAxis Then
                        Return False
                    Else
                        YAxis = Nothing
                        Return True
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    '''If a point being dragged is off chart this function moves
    ''' it using its slope to the nearest adjacent point within range
    ''' of the chart (or as near as possible without passing through  that point) 
    ''' </summary>
    ''' <remarks>
    ''' Doesn't work QUITE right 
    ''' when there are to adjacent points 
    ''' both off x chart but x-values are within range when evaluating the function.
    ''' if just one of the 2 adjacent points is resricting their the range of the
    ''' function when it is evaluated to values below the MinimumX then there is
    ''' a problem.  In this case, this routine should look for the adjacent point
    ''' on the right.  Currently this routine cannot solve the problem.
    ''' </remarks>
    Public Sub EnsureVisible()
        ' The point steps toward the visible neighbour in tenths of the X gap, and the tenth
        ' step lands exactly on the neighbour's X. For example, with OrgX 100 and a neighbour
        ' at 50, the tries are 95, 90, and so on down to 50. The lower neighbour is tried
        ' first. If neither neighbour is visible, nothing moves.
        If Not IsWithinVisableAreaOnChart Then

            Dim AdjPForSlope As AdjustablePoint
            Dim IndexOfAdjPForSlope As Integer = IndexInXorder
            If IndexOfAdjPForSlope > 0 AndAlso PointAtXorder(IndexOfAdjPForSlope - 1).IsWithinVisableAreaOnChart Then
                AdjPForSlope = PointAtXorder(IndexOfAdjPForSlope - 1)
            ElseIf IndexOfAdjPForSlope < ParentLine.AdjustablePoints.Count - 1 AndAlso PointAtXorder(IndexOfAdjPForSlope + 1).IsWithinVisableAreaOnChart Then
                AdjPForSlope = PointAtXorder(IndexOfAdjPForSlope + 1)
            End If

            If AdjPForSlope Is Nothing = False Then
                Dim OrgX As Double = CurrentFunctionX
                For i As Integer = 1 To 10
                    CurrentFunctionX = OrgX + (0.1 * i) * (AdjPForSlope.CurrentFunctionX - OrgX)
                    If IsWithinVisableAreaOnChart Then Exit For
                Next
            End If
        End If
    End Sub

    Private Function PointAtXorder(ByVal XorderIndex As Integer) As AdjustablePoint
        For Each AdjP As AdjustablePoint In ParentLine.AdjustablePoints
            If AdjP.IndexInXorder = XorderIndex Then Return AdjP
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The X coordinate of this point when plotted on its non-log scale
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property CurrentFunctionX() As Double
        Get

            ' The getter writes its clamps back into the field, so each read can change the
            ' stored value. The bounds are evaluated again on every read.
            If ParentLine.FunctionDomainLowerBound IsNot Nothing Then
                Dim DomainLowerBound As Double = ParentLine.FunctionDomainLowerBound.Evaluate
                If m_CurrentFunctionX < DomainLowerBound Then m_CurrentFunctionX = DomainLowerBound
            End If

            If ParentLine.FunctionDomainUpperBound IsNot Nothing Then
                Dim DomainUpperBound As Double = ParentLine.FunctionDomainUpperBound.Evaluate
                If m_CurrentFunctionX > DomainUpperBound Then m_CurrentFunctionX = DomainUpperBound
            End If

            ' On a date axis the plot value is an OLE Automation date, so function X is kept
            ' between 0 and the chart's maximum date divided by the multiplier. For example,
            ' with a multiplier of 1 the limit is the maximum date's OADate value itself.
            If ParentLine.PlotXYisFunctionYX = True And ParentLine.FastLine.GetVertAxis.IsDateTime = True Or
                ParentLine.PlotXYisFunctionYX = False And ParentLine.FastLine.GetHorizAxis.IsDateTime = True Then
                Dim MaxValue As Double = FUTUREApplicationInGui.MaxDateForTeeChart.ToOADate / ParentLine.FunctionXtoPlotMultiplier
                If m_CurrentFunctionX > MaxValue Then
                    m_CurrentFunctionX = MaxValue
                End If
                If m_CurrentFunctionX < 0 Then
                    m_CurrentFunctionX = 0
                End If
            End If

            Return m_CurrentFunctionX
        End Get
        Set(ByVal Value As Double)
            m_CurrentFunctionX = Value
        End Set
    End Property

    ''' <summary>
    ''' The Y coordinate of this point when plotted on its non-log scale
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Very simple, but syncs with CurrentFunctionX for convenience</remarks>
    ReadOnly Property CurrentFunctionY() As Double
        Get
            Return m_CurrentFunctionY
        End Get
    End Property

    ''' <summary>
    ''' CurrentFunctionX defines CurrentFunctionY.
    ''' In this subroutine, CurrentFunctionY is set, by applying the function
    ''' Also the user-selected X-Y display is applied here
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ApplyFunction()

        ' The property is read once into a local so the clamping runs once and the same X is
        ' used for both Y and the plot position.
        Dim CurrentFunctionX As Double = Me.CurrentFunctionX

        m_CurrentFunctionY = ParentLine.XtoYfn(CurrentFunctionX)

        ' A Y outside the function's range, or NaN, is replaced by the line's null value
        ' instead of being plotted.
        If m_CurrentFunctionY > ParentLine.FunctionRangeUpperBound.Evaluate Or _
           m_CurrentFunctionY < ParentLine.FunctionRangeLowerBound.Evaluate Or _
           Double.IsNaN(m_CurrentFunctionY) Then
            m_CurrentFunctionY = ParentLine.NullValueForYOutOfFunctionRange
        End If

        Dim CurrentPlotX As Double, CurrentPlotY As Double
        If ParentLine.PlotXYisFunctionYX = False Then
            CurrentPlotX = CurrentFunctionX * ParentLine.FunctionXtoPlotMultiplier
            CurrentPlotY = CurrentFunctionY * ParentLine.FunctionYtoPlotMultiplier
        Else
            CurrentPlotX = CurrentFunctionY * ParentLine.FunctionYtoPlotMultiplier
            CurrentPlotY = CurrentFunctionX * ParentLine.FunctionXtoPlotMultiplier
        End If
        ' These writes go to the series slot at Index, so Index must match this point's
        ' position in AdjustablePointsSeries.
        ParentLine.AdjustablePointsSeries.XValues(Index) = CurrentPlotX
        ParentLine.AdjustablePointsSeries.YValues(Index) = CurrentPlotY
    End Sub

    ''' <summary>
    ''' A TeeChart XYPoint used to plot this AdjustablePoint
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property TeeChartPoint() As Styles.SeriesXYPoint
        Get
            Return ParentLine.AdjustablePointsSeries.Item(Index)
        End Get
    End Property

    ''' <summary>
    ''' The index of this point in the parent line's AdjustablePoints
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Index() As Integer
        Get
            Return m_Index
        End Get
    End Property

    ''' <summary>
    ''' SetIndex must be called whenever this point's position in AdjustablePoints and in the
    ''' series changes, or ApplyFunction and TeeChartPoint address the wrong slot.
    ''' </summary>
    Friend Sub SetIndex(ByVal IndexValue As Integer)

        m_Index = IndexValue

    End Sub


    ''' <summary>
    ''' The index of this point if all AdjustablePoints sorted by
    ''' increasing CurrentFunctionX (or its negative if Function X is 
    ''' displayed in log scale in the chart and CurrentFunctionY is not).
    ''' </summary>
    ''' <value>An integer.  0 is smaller than 1, etc.</value>
    ''' <returns>Returns this points index if all AdjustablePoints sorted by
    ''' increasing CurrentFunctionX (or its negative if Function X is 
    ''' displayed in log scale in the chart and CurrentFunctionY is not).</returns>
    ''' <remarks></remarks>
    Property IndexInXorder As Integer
        Get
            Return m_IndexInXorder
        End Get
        Set(ByVal value As Integer)
            m_IndexInXorder = value
        End Set
    End Property

    Public Sub Delete()

        ' If this point was an adjPointDeterminingX.Min or Max, m_AdjPointDeterminingXmin or Max must be Nothing
        If ParentLine.AdjPointDeterminingXmin Is Me Then ParentLine.AdjPointDeterminingXmin = Nothing
        If ParentLine.AdjPointDeterminingXmax Is Me Then ParentLine.AdjPointDeterminingXmax = Nothing
        ParentLine.AdjustablePoints.Remove(Me)

        ' Later points shift down in X order so the orders stay contiguous after removal.
        For Each OtherAdjP As AdjustablePoint In ParentLine.AdjustablePoints
            If OtherAdjP.IndexInXorder > Me.IndexInXorder Then
                OtherAdjP.IndexInXorder -= 1
            End If
        Next

        ParentLine.UpdateAdjustablePointsSeriesMembership()

        ' After this, any member that reads ParentLine throws, so the point must not be used
        ' again.
        ParentLine = Nothing
        m_SubToSetFnXandY = Nothing

    End Sub

    Delegate Sub SubroutineToSetFunctionXandY(ByVal FunctionX() As Double, ByVal FunctionY() As Double, ByVal IndexOfPointBeingDragged As Integer)

    ''' <summary>
    ''' A Delegate which sets the CurrentFunctionX and CurrentFunctionY for each AdjustablePoint in the same line.
    ''' It will include the CurrentFunctionX for this AdjustablePoint and also set/update any bounds on CurrentFunctionX for secondary adjust-
    ''' table points.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_SubToSetFnXandY As SubroutineToSetFunctionXandY

    Public IsSecondary As Boolean = False

    Public Sub New(ByVal Parent As AdjustableTeeChartLine, ByVal SubToSetFnXandY As SubroutineToSetFunctionXandY, ByVal InitialFunctionX As Double)

        ' Every existing point with a larger X moves one place up in X order, and the new
        ' point takes the smallest order it displaced. For example, with X values 1, 3 and 5
        ' at orders 0, 1 and 2, a new point at X=2 shifts the others to 2 and 3 and takes
        ' order 1. If none is larger, min stays at MaxValue and the point goes last.
        Dim min As Integer = Integer.MaxValue

        For Each AdjPoint As AdjustablePoint In Parent.AdjustablePoints
            If AdjPoint.CurrentFunctionX > InitialFunctionX Then
                If AdjPoint.IndexInXorder < min Then
                    min = AdjPoint.IndexInXorder
                End If
                AdjPoint.IndexInXorder += 1
            End If

        Next

        ParentLine = Parent
        ParentLine.AdjustablePoints.Add(Me)
        m_Index = ParentLine.AdjustablePoints.Count - 1

        If min < m_Index Then
            Me.IndexInXorder = min
        Else
            Me.IndexInXorder = m_Index
        End If

        m_SubToSetFnXandY = SubToSetFnXandY
        ' A placeholder series point must exist before ApplyFunction, which writes to the
        ' series at Index; ApplyFunction then overwrites the (0, 0).
        ParentLine.AdjustablePointsSeries.Add(0, 0)
        Me.CurrentFunctionX = InitialFunctionX
        Me.ApplyFunction()

    End Sub

    ReadOnly Property CurrentPlotX() As Double
        Get
            Dim PlotX As Double
            If ParentLine.PlotXYisFunctionYX = True Then
                PlotX = CurrentFunctionY * ParentLine.FunctionYtoPlotMultiplier
            Else
                PlotX = CurrentFunctionX * ParentLine.FunctionXtoPlotMultiplier
            End If
            Return PlotX
        End Get
    End Property

    ReadOnly Property CurrentPlotY() As Double
        Get
            Dim PlotY As Double
            If ParentLine.PlotXYisFunctionYX = True Then
                PlotY = CurrentFunctionX * ParentLine.FunctionXtoPlotMultiplier
            Else
                PlotY = CurrentFunctionY * ParentLine.FunctionYtoPlotMultiplier
            End If
            Return PlotY
        End Get
    End Property

    ''' <summary>
    ''' Sets the function X and Y of each AdjustablePoint in the same line
    ''' </summary>
    ''' <remarks>Calls m_SubToSetFnXandY, provided with the constructor New(), 
    ''' to evaluate the CurrentFunctionX for each AdjustablePoint
    ''' in the same line, where the user provided the plot position
    ''' solely for the point being dragged with the mouse.
    ''' For non-draggable, secondary Points,
    ''' which are usually in line with or at some constant distance from primary
    ''' adjustable points, m_SubToSetFnXandY needs to reflect that.</remarks>
    Public Sub SetFunctionXandY(Optional ByVal TranslateAllPoints As Boolean = False)

        Dim MoveXbyThisOnPlot As Double, MoveYbyThisOnPlot As Double


        ' The arrays are sized from the series count and indexed by Index, while the loop
        ' below walks AdjustablePoints, so both must hold the same number of points in the
        ' same order.
        Dim lastIndex As Integer = ParentLine.AdjustablePointsSeries.Count - 1
        Dim FunctionX(lastIndex) As Double
        Dim FunctionY(lastIndex) As Double
        Dim CurrentPlotX(lastIndex) As Double
        Dim CurrentPlotY(lastIndex) As Double

        Dim XaxisIsLogScaleInChart As Boolean = ParentLine.FunctionX_DisplayedOnLogScale
        Dim YaxisIsLogScaleInChart As Boolean = ParentLine.FunctionY_DisplayedOnLogScale


        With ParentLine.AdjustablePointsSeries
            CurrentPlotX(Index) = .XValues(Index)
            CurrentPlotY(Index) = .YValues(Index)
            ' On a linear axis the whole set moves by the drag's difference and on a log axis
            ' by its ratio. For example, with a start of 10 and a current value of 20, a
            ' linear axis moves every other point by +10 and a log axis doubles them, so a
            ' point at 5 goes to 15 or to 10.
            If TranslateAllPoints = True Then
                If XaxisIsLogScaleInChart = False Then
                    MoveXbyThisOnPlot = .XValues(Index) - Me.PlotXatStartOfDragging
                Else
                    MoveXbyThisOnPlot = .XValues(Index) / Me.PlotXatStartOfDragging
                End If

                If YaxisIsLogScaleInChart = False Then
                    MoveYbyThisOnPlot = .YValues(Index) - Me.PlotYatStartOfDragging
                Else
                    MoveYbyThisOnPlot = .YValues(Index) / Me.PlotYatStartOfDragging
                End If
            Else
                ' Without translation the identity move (0 added or 1 multiplied) leaves every
                ' other point at its start-of-drag position.
                If XaxisIsLogScaleInChart = False Then
                    MoveXbyThisOnPlot = 0
                Else
                    MoveXbyThisOnPlot = 1
                End If

                If YaxisIsLogScaleInChart = False Then
                    MoveYbyThisOnPlot = 0
                Else
                    MoveYbyThisOnPlot = 1
                End If
            End If
        End With
        For i As Integer = 0 To lastIndex
            If i <> Index Then
                If XaxisIsLogScaleInChart = False Then
                    CurrentPlotX(i) = ParentLine.AdjustablePoints(i).PlotXatStartOfDragging + MoveXbyThisOnPlot
                Else
                    CurrentPlotX(i) = ParentLine.AdjustablePoints(i).PlotXatStartOfDragging * MoveXbyThisOnPlot
                End If

                If YaxisIsLogScaleInChart = False Then
                    CurrentPlotY(i) = ParentLine.AdjustablePoints(i).PlotYatStartOfDragging + MoveYbyThisOnPlot
                Else
                    CurrentPlotY(i) = ParentLine.AdjustablePoints(i).PlotYatStartOfDragging * MoveYbyThisOnPlot
                End If
            End If
        Next

        If ParentLine.PlotXYisFunctionYX = False Then
            For i As Integer = 0 To lastIndex
                If ParentLine.AdjustablePoints(i).IndexInXorder < Me.IndexInXorder Then
                    ' Points ahead of the dragged one in X order may not pass it and points
                    ' after it may not fall behind it. One that would cross is snapped onto
                    ' the dragged point's plot position, so the X order is kept. For example,
                    ' with the dragged point at plot X 10, an earlier point moved to 12 is set
                    ' to 10.
                    If CurrentPlotX(i) > CurrentPlotX(Index) Then
                        CurrentPlotX(i) = CurrentPlotX(Index)
                        CurrentPlotY(i) = CurrentPlotY(Index)
                    End If
                Else
                    If CurrentPlotX(i) < CurrentPlotX(Index) Then
                        CurrentPlotX(i) = CurrentPlotX(Index)
                        CurrentPlotY(i) = CurrentPlotY(Index)
                    End If
                End If

                FunctionX(i) = CurrentPlotX(i) / ParentLine.FunctionXtoPlotMultiplier
                FunctionY(i) = CurrentPlotY(i) / ParentLine.FunctionYtoPlotMultiplier
            Next
        Else
            ' Here the axes are swapped: function X is on the plot's Y axis, so order is
            ' checked on plot Y and function values are read back from the opposite plot
            ' coordinates.
            For i As Integer = 0 To lastIndex
                If ParentLine.AdjustablePoints(i).IndexInXorder < Me.IndexInXorder Then
                    If CurrentPlotY(i) > CurrentPlotY(Index) Then
                        CurrentPlotX(i) = CurrentPlotX(Index)
                        CurrentPlotY(i) = CurrentPlotY(Index)
                    End If
                Else
                    If CurrentPlotY(i) < CurrentPlotY(Index) Then
                        CurrentPlotX(i) = CurrentPlotX(Index)
                        CurrentPlotY(i) = CurrentPlotY(Index)
                    End If
                End If

                FunctionX(i) = CurrentPlotY(i) / ParentLine.FunctionXtoPlotMultiplier
                FunctionY(i) = CurrentPlotX(i) / ParentLine.FunctionYtoPlotMultiplier
            Next
        End If
        ' The CurrentFunctionX getter clamps each value to the domain and date range when it
        ' is next read, so the values the delegate receives below can differ from what the
        ' points later report.
        For i As Integer = 0 To ParentLine.AdjustablePoints.Count - 1
            ParentLine.AdjustablePoints(i).CurrentFunctionX = FunctionX(i)
        Next
        ' Xmaximum and Xminimum only ever widen, and only from the dragged point.
        If Me.CurrentFunctionX > ParentLine.Xmaximum Then ParentLine.Xmaximum = Me.CurrentFunctionX
        If Me.CurrentFunctionX < ParentLine.Xminimum Then ParentLine.Xminimum = Me.CurrentFunctionX

        ' The delegate gets the raw arrays indexed by Index, not by IndexInXorder. The parent
        ' line's ApplyFunction then brings every point's Y and plot position up to date.
        Me.m_SubToSetFnXandY(FunctionX, FunctionY, Me.Index)
        ParentLine.ApplyFunction()
    End Sub


End Class
