' Models a production or injection forecast as a few editable points along a cumulative index:
' cumulative oil, or cumulative injected gas or water. Each point carries a reference-fluid rate
' per operating day, an oil cut and a produced gas-oil ratio. SetUpFromArrays validates and clamps
' the point arrays, then rebuilds one TableSegment for each gap between neighbouring points. Each
' segment's closed-form rate law converts cumulative into operating days and produced gas and
' back, and the running totals built from segments drive the rate, date and bound lookups. The
' Move handlers turn points dragged on a chart into those arrays, first rebuilding rate-time drags
' as cumulatives anchored at the prediction start. Database routines write one row of per-unit
' derivatives per point and read them back through SetUpFromArraysIndX.
Imports Highs.Native 'added here as adding a reference here prevents it getting messed up by the Interop update tool
Public Class AdjustableTable
    Inherits TableModel
    ''' <summary>
    ''' Point count. Every AdjPt_ array is sized to it, and the NumberOfAdjustablePoints setter
    ''' resizes the arrays and changes this value together.
    ''' </summary>
    Private m_NumberOfAdjustablePoints As Integer = 5
    ''' <summary>
    ''' Parallel per-point arrays indexed from 0 to NumberOfAdjustablePoints-1. Once SetUpFromArrays
    ''' accepts them: XValues is the cumulative index and strictly increases; RefFluidRate is at
    ''' least MinimumRateForAdjTable; OilCut lies between about 1e-5 and 1; PGOR is not negative;
    ''' LiquidRate is the rate divided by the oil cut for production and equals the rate otherwise.
    ''' </summary>
    Public AdjPt_XValues(), AdjPt_RefFluidRate(), AdjPt_OilCut(), AdjPt_PGOR(), AdjPt_LiquidRate() As Double
    ''' <summary>
    ''' Operating days from the first point to each point, summed from segment totals by
    ''' SetUpFromArrays. Entry 0 is zero and the entries never decrease, which the ordered search in
    ''' IndexVariableFromOperatingDaysSincePredStart relies on.
    ''' </summary>
    Public AdjPt_OpDaysFromTableStart() As Double
    ''' <summary>
    ''' Produced gas from the first point to each point, accumulated from segment totals in the same
    ''' pass; entry 0 is zero.
    ''' </summary>
    Public AdjPt_CumProdGasFromTableStart() As Double
    ''' <summary>
    ''' One segment per gap, in point order. The TableSegment(Me) constructor appends itself here
    ''' and takes its list position as its segment number, so the list must be cleared before a
    ''' rebuild, and segments must be created in point order.
    ''' </summary>
    Private Segments As New List(Of TableSegment)
    ''' <summary>
    ''' Floor on every stored rate and on dragged rates. It keeps reciprocal rates and the
    ''' logarithms of rate ratios finite.
    ''' </summary>
    Private Const MinimumRateForAdjTable As Double = 0.001 'm3/d
    ''' <summary>
    ''' Cap on the water-oil ratio written or read per unit of index. TableSegment's secant rate
    ''' search also uses it as its upper rate limit.
    ''' </summary>
    Private Const MaxWORforAdjTable As Double = 100000.0 'm3/m3
    ''' <summary>
    ''' Largest water cut accepted from a BSW drag, so the derived oil cut never falls below 1e-5.
    ''' </summary>
    Private Const MaxWaterCut As Double = 0.99999
    Public Const MinNumberOfPoints As Integer = 2
    Public Const MaxNumberOfPoints As Integer = 100

    ''' <summary>
    ''' Sizes every point array to the default five points and spaces X at 0 to 4. Rates, oil cuts
    ''' and PGOR stay zero, and no segments exist until SetUpFromArrays or a database read runs.
    ''' </summary>
    Public Sub New(ParentModel As ProductionModel)
        MyBase.New(ParentModel)
        ReDim AdjPt_XValues(NumberOfAdjustablePoints - 1), AdjPt_RefFluidRate(NumberOfAdjustablePoints - 1)
        ReDim AdjPt_OilCut(NumberOfAdjustablePoints - 1), AdjPt_PGOR(NumberOfAdjustablePoints - 1), AdjPt_LiquidRate(NumberOfAdjustablePoints - 1)
        ReDim AdjPt_OpDaysFromTableStart(NumberOfAdjustablePoints - 1)
        ReDim AdjPt_CumProdGasFromTableStart(NumberOfAdjustablePoints - 1)
        AdjPt_XValues = New Double() {0.0, 1.0, 2.0, 3.0, 4.0}
    End Sub
    ''' <summary>
    ''' Model-wide switch. When set, oil rate comes from a liquid rate and an oil cut that each vary
    ''' linearly with cumulative, instead of from a linearly varying reference rate. Segments read
    ''' it when they are built, so changing it needs a rebuild through SetUpFromArrays.
    ''' </summary>
    Private ReadOnly Property IsLinearInLiquidRate As Boolean
        Get
            Return Parent.ParentMsEntity.ParentModel.AdjTableLinearInterpolationInLiquid
        End Get
    End Property
    ''' <summary>
    ''' Scales every X value and every rate by the same multiplier and keeps oil cut and PGOR; e.g.
    ''' multiplier 2 turns points at 100 and 300 with rate 50 into 200 and 600 with rate 100.
    ''' Cumulative and rate scale together, so each segment's operating days come out unchanged in
    ''' either rate law.
    ''' </summary>
    Friend Sub Annonymize(Multiplier As Double)
        Dim NewXValues(NumberOfAdjustablePoints - 1), NewRefFluidRate(NumberOfAdjustablePoints - 1) As Double
        For i As Integer = 0 To NumberOfAdjustablePoints - 1
            NewXValues(i) = AdjPt_XValues(i) * Multiplier
            NewRefFluidRate(i) = AdjPt_RefFluidRate(i) * Multiplier
        Next
        SetUpFromArrays(NewXValues, NewRefFluidRate, AdjPt_OilCut, AdjPt_PGOR)
    End Sub

    ''' <summary>
    ''' The three overrides below report a fixed state: an adjustable table always counts as
    ''' specified, as having data and as adjustable.
    ''' </summary>
    Public Overrides ReadOnly Property NotProperlySpecified As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property NoDataAvailable As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsAdjustable As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Handles a drag on the GOR-versus-cumulative-oil chart. The dragged GORs are kept. The rates
    ''' and oil cuts at the new cumulative positions are resampled from the current table, so only
    ''' the gas terms change shape before the arrays are rebuilt.
    ''' </summary>
    Public Sub MovePointsOnGORCumOilChart(CumVals() As Double, GORVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = CumVals.GetUpperBound(0)
        Dim LiquidValue As Double() = Nothing, i As Integer, OilCutVals() As Double, CumOilAtStart As Double = Parent.ParentAsSource.CumOilAtPredStart
        ' A first point dragged beyond the cumulative at prediction start is pulled back to it, so
        ' the table always begins at or before the start. CumVals is changed in place and the
        ' caller sees the change.
        If CumVals(0) > CumOilAtStart Then CumVals(0) = CumOilAtStart
        ReDim LiquidValue(UpperInd), OilCutVals(UpperInd)
        ' Rates and cuts are read from the table before SetUpFromArrays replaces it, so they
        ' reflect the shape before the drag.
        For i = 0 To UpperInd
            LiquidValue(i) = OilRateFromOilCumulative(CumVals(i))
            OilCutVals(i) = OilCutFromCumulative(CumVals(i))
        Next
        SetUpFromArrays(CumVals, LiquidValue, OilCutVals, GORVals)
    End Sub
    ''' <summary>
    ''' Converts each water-oil ratio to water cut as WOR/(WOR+1), e.g. 3 gives 0.75 and 0 gives 0,
    ''' then reuses the BSW handler.
    ''' </summary>
    Public Sub MovePointsOnWorCumChart(CumVals() As Double, WorVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = WorVals.GetUpperBound(0)
        Dim BSWvals(UpperInd) As Double
        For i As Integer = 0 To UpperInd
            BSWvals(i) = WorVals(i) / (WorVals(i) + 1.0)
        Next
        MovePointsOnBSWCumChart(CumVals, BSWvals, IndexOfPointBeingDragged)
    End Sub
    ''' <summary>
    ''' Water cut is one minus oil cut, e.g. oil cut 0.3 gives 0.7.
    ''' </summary>
    Public Sub MovePointsOnOilCutCumChart(CumVals() As Double, OilCutVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = OilCutVals.GetUpperBound(0)
        Dim BSWvals(UpperInd) As Double
        For i As Integer = 0 To UpperInd
            BSWvals(i) = 1.0 - OilCutVals(i)
        Next
        MovePointsOnBSWCumChart(CumVals, BSWvals, IndexOfPointBeingDragged)
    End Sub
    ''' <summary>
    ''' Handles a drag on the water-cut chart. It turns each BSW into an oil cut and decides, from a
    ''' core setting, whether the oil rate or the liquid rate stays as it was. GOR is resampled from
    ''' the current table.
    ''' </summary>
    Public Sub MovePointsOnBSWCumChart(CumVals() As Double, BSWVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = CumVals.GetUpperBound(0)
        Dim LiquidValue(UpperInd) As Double, GorVals(UpperInd) As Double, OilCutVals(UpperInd) As Double, i As Integer
        Dim CumOilAtStart As Double = Parent.ParentAsSource.CumOilAtPredStart
        ' Same clamp as the GOR handler, so the first point never lies after the prediction start.
        If CumVals(0) > CumOilAtStart Then CumVals(0) = CumOilAtStart
        For i = 0 To UpperInd
            ' BSW is capped at MaxWaterCut, so the oil cut is at least 1e-5; e.g. BSW 0.8 gives
            ' 0.2. A negative BSW would give more than 1, which the next line caps.
            OilCutVals(i) = 1.0 - Min(BSWVals(i), MaxWaterCut)
            If OilCutVals(i) > 1.0 Then OilCutVals(i) = 1.0
            ' Keeping oil rate: the rate at this cumulative is reused, so SetUpFromArrays later
            ' derives a larger liquid rate, e.g. 200 with cut 0.2 gives 1000. Otherwise the
            ' current liquid is held and the oil rate becomes the new cut times liquid, e.g. 0.2 ×
            ' 1000 = 200.
            If FUTUREApplication.Instance.CoreSettings.KeepOilRateFixedWhenAdjustingBSW Then
                LiquidValue(i) = OilRateFromOilCumulative(CumVals(i))
            Else
                LiquidValue(i) = OilCutVals(i) * LiquidRateFromCumulativeOil(CumVals(i))
            End If
            GorVals(i) = PGORFromCumulativeOil(CumVals(i))
        Next
        SetUpFromArrays(CumVals, LiquidValue, OilCutVals, GorVals)
    End Sub
    Public Sub MoveWaterPointsOnRateTimeChart(OADates() As Double, RateVals() As Double, IndexOfPointBeingDragged As Integer)
    End Sub
    Public Sub MoveLiquidPointsOnRateTimeChart(OADates() As Double, RateVals() As Double, IndexOfPointBeingDragged As Integer)
    End Sub
    ''' <summary>
    ''' Handles a drag of gas-rate points on a date chart. Each date is mapped to cumulative oil and
    ''' each gas rate is turned into a GOR by dividing by the oil rate there. The GOR handler then
    ''' rebuilds the table. Nothing changes when uptime is zero or any date maps to a non-finite
    ''' cumulative.
    ''' </summary>
    Public Sub MoveGasPointsOnRateTimeChart(OADates() As Double, RateVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = OADates.GetUpperBound(0)
        Dim Index(UpperInd), GorVals(UpperInd) As Double, OilCumulative As Double
        Dim StartOADate As Double = Parent.ParentMsEntity.ParentModel.StartDate.ToOADate
        ' The anchor date is the model start date, moved to the well's termination date when that
        ' is later.
        If TypeOf Parent.ParentMsEntity Is Well AndAlso DirectCast(Parent.ParentAsScenarioEntity, WellProperties).TerminationDate > Parent.ParentMsEntity.ParentModel.StartDate Then StartOADate = DirectCast(Parent.ParentAsScenarioEntity, WellProperties).TerminationDate.ToOADate
        ' The first date is held at or before the anchor and the last date is pushed one day past
        ' it if not already after, so the anchor always lies inside the dragged range.
        If OADates(0) > StartOADate Then OADates(0) = StartOADate
        If OADates(UpperInd) <= StartOADate Then OADates(UpperInd) = StartOADate + 1
        ' With zero uptime no operating days pass, so rates cannot be converted and the drag is
        ' ignored.
        If Parent.Uptime = 0.0 Then Exit Sub
        Dim FactorToConvertOutOfChartVariable As Double = 1.0 / Parent.FactorToConvertFromOperatingDayRateToChartRate
        Dim i As Integer
        For i = 0 To UpperInd
            ' Non-finite or tiny rates are replaced by the floor so the ratio below stays finite.
            If RateVals(i) <= MinimumRateForAdjTable Or Double.IsInfinity(RateVals(i)) Or Double.IsNaN(RateVals(i)) Then RateVals(i) = MinimumRateForAdjTable
            Index(i) = IndexVariableFromForecastOADate(OADates(i))
            ' A date outside the table's range gives a non-finite cumulative, and the whole drag
            ' is dropped before any state changes.
            If Double.IsNaN(Index(i)) Or Double.IsInfinity(Index(i)) Then Exit Sub
            ' OilCumulative holds the oil rate at that cumulative, not a cumulative. GOR is the
            ' gas rate per operating day over the oil rate, e.g. chart gas 50000 with factor 1 and
            ' oil 250 gives 200.
            OilCumulative = OilRateFromOilCumulative(Index(i))
            GorVals(i) = FactorToConvertOutOfChartVariable * RateVals(i) / OilCumulative
        Next
        MovePointsOnGORCumOilChart(Index, GorVals, IndexOfPointBeingDragged)
    End Sub
    ''' <summary>
    ''' Handles a drag of oil-rate points on a date chart by rebuilding their cumulative positions.
    ''' First the segment that spans the prediction start is placed so that the cumulative reached
    ''' at the start date equals the cumulative oil at start. The walk then steps outward in both
    ''' directions, adding or subtracting each segment's cumulative. Segments touching a moved point
    ''' get their cumulative from the chart rates and calendar spans; untouched segments keep their
    ''' stored X gap. The resulting cumulatives go to the rate-cumulative handler.
    ''' </summary>
    Public Sub MoveOilPointsOnRateTimeChart(OADates() As Double, RateVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = OADates.GetUpperBound(0)
        Dim Index(UpperInd) As Double, i As Integer, IndexOfSegmentBeingDraggedBackwardsFrom As Integer
        Dim WhetherPointNeedsSpecialHandling(UpperInd) As Boolean, StartOADate As Double = Parent.PredictionStartDate.ToOADate
        ' Clamping keeps the prediction start date inside the dragged date range, so a segment
        ' containing it can be found below.
        If OADates(0) > StartOADate Then OADates(0) = StartOADate
        If OADates(UpperInd) <= StartOADate Then OADates(UpperInd) = StartOADate + 1
        Dim CumOilAtStart As Double = Parent.ParentAsSource.CumOilAtPredStart()
        Dim FactorToConvertOutOfOperatingDayVariable, OpDaysInIntervalBeingAdjusted, CumProdDuringAdjInterval As Double
        Dim CumProdToDateAfterInterval As Double
        Dim tabseg As AdjustableTable.TableSegment, OilRate0, OilRate1 As Double
        Dim OADateOfLeftPoint(UpperInd), LiquidRateOfLeftPoint(UpperInd) As Double
        ' Zero uptime would give zero operating days in every segment, so the drag is ignored.
        If Parent.Uptime = 0.0 Then Exit Sub
        ' Reciprocal of the factor that turns operating-day rates into chart rates; multiplying a
        ' chart rate by it gives a rate per operating day.
        FactorToConvertOutOfOperatingDayVariable = 1.0 / Parent.FactorToConvertFromOperatingDayRateToChartRate
        Dim UorD As Double = Parent.Uptime
        For i = 0 To UpperInd
            ' Non-finite or tiny dragged rates are replaced by the floor before any logarithm of a
            ' rate ratio is taken.
            If RateVals(i) <= MinimumRateForAdjTable Or Double.IsInfinity(RateVals(i)) Or Double.IsNaN(RateVals(i)) Then RateVals(i) = MinimumRateForAdjTable
            ' Where each existing point currently sits on this chart. Its date comes from its X
            ' value, and its chart-unit rate is the oil rate divided by the reciprocal factor,
            ' which equals multiplying by the chart factor.
            OADateOfLeftPoint(i) = ForecastOADateFromTableIndexVariable(AdjPt_XValues(i))
            LiquidRateOfLeftPoint(i) = OilRateFromOilCumulative(AdjPt_XValues(i)) / FactorToConvertOutOfOperatingDayVariable
            ' A point counts as unmoved only when both its date and its rate match its current
            ' chart position within 0.1 by IsWithinTolerance. For an unmoved point, the stored X
            ' gaps next to it can be reused.
            If IsWithinTolerance(OADates(i), OADateOfLeftPoint(i), 0.1) And IsWithinTolerance(RateVals(i), LiquidRateOfLeftPoint(i), 0.1) Then
                WhetherPointNeedsSpecialHandling(i) = False 'point may require special handling because its x-coord may have changed, so need to hit the new solution harder
            Else
                WhetherPointNeedsSpecialHandling(i) = True
            End If
        Next
        ' The dragged point is always recomputed, even if it has barely moved.
        WhetherPointNeedsSpecialHandling(IndexOfPointBeingDragged) = True
        ' Index of the last dragged date at or before the start date, taken as the left end k of
        ' the segment spanning the start.
        IndexOfSegmentBeingDraggedBackwardsFrom = Utilities.FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(OADates, StartOADate, False)
        ' Example of anchoring: the rebuilt segment yields 300 units from its left point to the
        ' start and the cumulative at start is 1000, so Index(k) is 700. With a segment total of
        ' 500, Index(k+1) is 1200.
        If WhetherPointNeedsSpecialHandling(IndexOfSegmentBeingDraggedBackwardsFrom) Or WhetherPointNeedsSpecialHandling(IndexOfSegmentBeingDraggedBackwardsFrom + 1) Then
            ' OilRate0 takes the left point's rate in operating-day units, and
            ' OilRate1 takes the right point's rate.
            OilRate0 = FactorToConvertOutOfOperatingDayVariable * RateVals(IndexOfSegmentBeingDraggedBackwardsFrom)
            OilRate1 = FactorToConvertOutOfOperatingDayVariable * RateVals(IndexOfSegmentBeingDraggedBackwardsFrom + 1)
            ' Operating days in a segment are uptime times calendar days, e.g. 0.9 × 100 = 90.
            OpDaysInIntervalBeingAdjusted = UorD * (OADates(IndexOfSegmentBeingDraggedBackwardsFrom + 1) - OADates(IndexOfSegmentBeingDraggedBackwardsFrom))
            tabseg = New TableSegment
            ' In the liquid-linear law, KeepBSWfixedWhenAdjustingOilRate keeps the current oil cut
            ' at each end and scales liquid to the new oil rate, e.g. cut 0.25 with new oil 100
            ' gives liquid 400. Otherwise the current liquid is kept and the cut is recomputed,
            ' e.g. liquid 400 with oil 100 gives 0.25.
            If Me.IsLinearInLiquidRate Then
                Dim OilCut0 As Double, OilCut1 As Double, LiquidRate0 As Double, LiquidRate1 As Double
                If FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingOilRate Then
                    OilCut0 = OilRateFromOADate(OADates(IndexOfSegmentBeingDraggedBackwardsFrom)) / LiquidRateFromOADate(OADates(IndexOfSegmentBeingDraggedBackwardsFrom))
                    OilCut1 = OilRateFromOADate(OADates(IndexOfSegmentBeingDraggedBackwardsFrom + 1)) / LiquidRateFromOADate(OADates(IndexOfSegmentBeingDraggedBackwardsFrom + 1))
                    LiquidRate0 = OilRate0 / OilCut0
                    LiquidRate1 = OilRate1 / OilCut1
                Else
                    LiquidRate0 = LiquidRateFromOADate(OADates(IndexOfSegmentBeingDraggedBackwardsFrom))
                    LiquidRate1 = LiquidRateFromOADate(OADates(IndexOfSegmentBeingDraggedBackwardsFrom + 1))
                    OilCut0 = OilRate0 / LiquidRate0
                    OilCut1 = OilRate1 / LiquidRate1
                End If
                tabseg.SetUpFromOpDays_LinearInLiquidRate(OpDaysInIntervalBeingAdjusted, LiquidRate0, LiquidRate1, OilCut0, OilCut1)
            Else
                tabseg.SetUpFromOpDays_LinearInRefFluidRate(OpDaysInIntervalBeingAdjusted, OilRate0, OilRate1)
            End If
            ' Operating days from the segment's left point up to the start date, used to find how
            ' much cumulative precedes the anchor.
            OpDaysInIntervalBeingAdjusted = UorD * (StartOADate - OADates(IndexOfSegmentBeingDraggedBackwardsFrom))
            CumProdToDateAfterInterval = tabseg.RefFluidCumulativeFromOperatingDays(OpDaysInIntervalBeingAdjusted)
            Index(IndexOfSegmentBeingDraggedBackwardsFrom) = CumOilAtStart - CumProdToDateAfterInterval
            Index(IndexOfSegmentBeingDraggedBackwardsFrom + 1) = Index(IndexOfSegmentBeingDraggedBackwardsFrom) + tabseg.RefFluidCumOverInterval
        Else
            ' Neither end moved, so this segment keeps its stored X values and the anchoring is
            ' skipped.
            Index(IndexOfSegmentBeingDraggedBackwardsFrom) = AdjPt_XValues(IndexOfSegmentBeingDraggedBackwardsFrom)
            Index(IndexOfSegmentBeingDraggedBackwardsFrom + 1) = AdjPt_XValues(IndexOfSegmentBeingDraggedBackwardsFrom + 1)
        End If
        ' Walks backwards from the anchored segment, each time setting Index(i) to Index(i+1)
        ' minus that segment's cumulative. The first segment is always rebuilt from the chart,
        ' whether or not its ends moved.
        For i = IndexOfSegmentBeingDraggedBackwardsFrom - 1 To 0 Step -1
            If WhetherPointNeedsSpecialHandling(i) Or WhetherPointNeedsSpecialHandling(i + 1) Or i = 0 Then
                OilRate0 = FactorToConvertOutOfOperatingDayVariable * RateVals(i)
                OilRate1 = FactorToConvertOutOfOperatingDayVariable * RateVals(i + 1)
                OpDaysInIntervalBeingAdjusted = UorD * (OADates(i + 1) - OADates(i))
                tabseg = New TableSegment
                If Me.IsLinearInLiquidRate Then
                    Dim OilCut0 As Double, OilCut1 As Double, LiquidRate0 As Double, LiquidRate1 As Double
                    If FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingOilRate Then
                        OilCut0 = OilRateFromOADate(OADates(i)) / LiquidRateFromOADate(OADates(i))
                        OilCut1 = OilRateFromOADate(OADates(i + 1)) / LiquidRateFromOADate(OADates(i + 1))
                        LiquidRate0 = OilRate0 / OilCut0
                        LiquidRate1 = OilRate1 / OilCut1
                    Else
                        LiquidRate0 = LiquidRateFromOADate(OADates(i))
                        LiquidRate1 = LiquidRateFromOADate(OADates(i + 1))
                        OilCut0 = OilRate0 / LiquidRate0
                        OilCut1 = OilRate1 / LiquidRate1
                    End If
                    tabseg.SetUpFromOpDays_LinearInLiquidRate(OpDaysInIntervalBeingAdjusted, LiquidRate0, LiquidRate1, OilCut0, OilCut1)
                Else
                    tabseg.SetUpFromOpDays_LinearInRefFluidRate(OpDaysInIntervalBeingAdjusted, OilRate0, OilRate1)
                End If
                CumProdDuringAdjInterval = tabseg.RefFluidCumOverInterval
            Else
                ' Unchanged segment: its cumulative is the stored X gap, e.g. X values 100 and 250
                ' give 150.
                CumProdDuringAdjInterval = AdjPt_XValues(i + 1) - AdjPt_XValues(i)
            End If
            Index(i) = Index(i + 1) - CumProdDuringAdjInterval
        Next
        ' Walks forwards from the point after the anchored segment, adding each segment's
        ' cumulative to the previous position.
        For i = IndexOfSegmentBeingDraggedBackwardsFrom + 2 To UpperInd
            If WhetherPointNeedsSpecialHandling(i - 1) Or WhetherPointNeedsSpecialHandling(i) Then
                OilRate0 = FactorToConvertOutOfOperatingDayVariable * RateVals(i - 1)
                OilRate1 = FactorToConvertOutOfOperatingDayVariable * RateVals(i)
                OpDaysInIntervalBeingAdjusted = UorD * (OADates(i) - OADates(i - 1))
                tabseg = New TableSegment
                If Me.IsLinearInLiquidRate Then
                    Dim OilCut0 As Double, OilCut1 As Double, LiquidRate0 As Double, LiquidRate1 As Double
                    If FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingOilRate Then
                        OilCut0 = OilRateFromOADate(OADates(i - 1)) / LiquidRateFromOADate(OADates(i - 1))
                        OilCut1 = OilRateFromOADate(OADates(i)) / LiquidRateFromOADate(OADates(i))
                        LiquidRate0 = OilRate0 / OilCut0
                        LiquidRate1 = OilRate1 / OilCut1
                    Else
                        LiquidRate0 = LiquidRateFromOADate(OADates(i - 1))
                        LiquidRate1 = LiquidRateFromOADate(OADates(i))
                        OilCut0 = OilRate0 / LiquidRate0
                        OilCut1 = OilRate1 / LiquidRate1
                    End If
                    tabseg.SetUpFromOpDays_LinearInLiquidRate(OpDaysInIntervalBeingAdjusted, LiquidRate0, LiquidRate1, OilCut0, OilCut1)
                Else
                    tabseg.SetUpFromOpDays_LinearInRefFluidRate(OpDaysInIntervalBeingAdjusted, OilRate0, OilRate1)
                End If
                CumProdDuringAdjInterval = tabseg.RefFluidCumOverInterval
            Else
                CumProdDuringAdjInterval = AdjPt_XValues(i) - AdjPt_XValues(i - 1)
            End If
            Index(i) = Index(i - 1) + CumProdDuringAdjInterval
        Next
        ' Any non-finite position drops the whole drag before the table is touched.
        For i = 0 To UpperInd
            If Double.IsNaN(Index(i)) Or Double.IsInfinity(Index(i)) Then Exit Sub
        Next
        MoveOilPointsOnRateCumChart(Index, RateVals, IndexOfPointBeingDragged)
    End Sub
    ''' <summary>
    ''' Injection counterpart of the oil rate-time handler. The cumulative at start is injected gas
    ''' or injected water by network type, and every segment uses the linear reference-rate law,
    ''' because the liquid-linear law applies only to production.
    ''' </summary>
    Public Sub MoveInjectionPointsOnRateTimeChart(OADates() As Double, RateVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = OADates.GetUpperBound(0)
        Dim Index(UpperInd) As Double, i As Integer, IndexOfSegmentBeingDraggedBackwardsFrom As Integer
        Dim WhetherPointNeedsSpecialHandling(UpperInd) As Boolean, StartOADate As Double = Parent.PredictionStartDate.ToOADate
        If OADates(0) > StartOADate Then OADates(0) = StartOADate
        If OADates(UpperInd) <= StartOADate Then OADates(UpperInd) = StartOADate + 1
        Dim CumulativeInjectionAtStart As Double
        If Parent.NetworkType = NetworkTypeList.ftGasInjection Then CumulativeInjectionAtStart = Parent.ParentAsSource.CumGasInjAtPredStart() Else CumulativeInjectionAtStart = Parent.ParentAsSource.CumWaterInjAtPredStart()
        Dim FactorToConvertOutOfOperatingDayVariable, OpDaysInIntervalBeingAdjusted, CumProdDuringAdjInterval As Double
        Dim CumProdToDateAfterInterval As Double
        Dim tabseg As TableSegment
        Dim OADateOfLeftPoint(UpperInd), LiquidRateOfLeftPoint(UpperInd) As Double
        If Parent.Uptime = 0.0 Then Exit Sub
        FactorToConvertOutOfOperatingDayVariable = 1.0 / Parent.FactorToConvertFromOperatingDayRateToChartRate
        Dim UorD As Double = Parent.Uptime
        For i = 0 To UpperInd
            If RateVals(i) <= MinimumRateForAdjTable Or Double.IsInfinity(RateVals(i)) Or Double.IsNaN(RateVals(i)) Then RateVals(i) = MinimumRateForAdjTable
            OADateOfLeftPoint(i) = ForecastOADateFromTableIndexVariable(AdjPt_XValues(i))
            ' Current injection rates are read by interpolating the rate array directly; this path
            ' does not check the network type.
            LiquidRateOfLeftPoint(i) = InjRateFromInjCumulative(AdjPt_XValues(i)) / FactorToConvertOutOfOperatingDayVariable
            If IsWithinTolerance(OADates(i), OADateOfLeftPoint(i), 0.1) And IsWithinTolerance(RateVals(i), LiquidRateOfLeftPoint(i), 0.1) Then
                WhetherPointNeedsSpecialHandling(i) = False 'point may require special handling because its x-coord may have changed, so need to hit the new solution harder
            Else
                WhetherPointNeedsSpecialHandling(i) = True
            End If
        Next
        WhetherPointNeedsSpecialHandling(IndexOfPointBeingDragged) = True
        IndexOfSegmentBeingDraggedBackwardsFrom = Utilities.FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(OADates, StartOADate, False)
        If WhetherPointNeedsSpecialHandling(IndexOfSegmentBeingDraggedBackwardsFrom) Or WhetherPointNeedsSpecialHandling(IndexOfSegmentBeingDraggedBackwardsFrom + 1) Then
            Dim InjectionRate0 As Double = FactorToConvertOutOfOperatingDayVariable * RateVals(IndexOfSegmentBeingDraggedBackwardsFrom)
            Dim InjectionRate1 As Double = FactorToConvertOutOfOperatingDayVariable * RateVals(IndexOfSegmentBeingDraggedBackwardsFrom + 1)
            OpDaysInIntervalBeingAdjusted = UorD * (OADates(IndexOfSegmentBeingDraggedBackwardsFrom + 1) - OADates(IndexOfSegmentBeingDraggedBackwardsFrom))
            tabseg = New TableSegment
            tabseg.SetUpFromOpDays_LinearInRefFluidRate(OpDaysInIntervalBeingAdjusted, InjectionRate0, InjectionRate1)
            OpDaysInIntervalBeingAdjusted = UorD * (StartOADate - OADates(IndexOfSegmentBeingDraggedBackwardsFrom))
            CumProdToDateAfterInterval = tabseg.RefFluidCumulativeFromOperatingDays(OpDaysInIntervalBeingAdjusted)
            Index(IndexOfSegmentBeingDraggedBackwardsFrom) = CumulativeInjectionAtStart - CumProdToDateAfterInterval
            Index(IndexOfSegmentBeingDraggedBackwardsFrom + 1) = Index(IndexOfSegmentBeingDraggedBackwardsFrom) + tabseg.RefFluidCumOverInterval
        Else
            Index(IndexOfSegmentBeingDraggedBackwardsFrom) = AdjPt_XValues(IndexOfSegmentBeingDraggedBackwardsFrom)
            Index(IndexOfSegmentBeingDraggedBackwardsFrom + 1) = AdjPt_XValues(IndexOfSegmentBeingDraggedBackwardsFrom + 1)
        End If
        For i = IndexOfSegmentBeingDraggedBackwardsFrom - 1 To 0 Step -1
            If WhetherPointNeedsSpecialHandling(i) Or WhetherPointNeedsSpecialHandling(i + 1) Or i = 0 Then
                Dim InjectionRate0 As Double = FactorToConvertOutOfOperatingDayVariable * RateVals(i)
                Dim InjectionRate1 As Double = FactorToConvertOutOfOperatingDayVariable * RateVals(i + 1)
                OpDaysInIntervalBeingAdjusted = UorD * (OADates(i + 1) - OADates(i))
                tabseg = New TableSegment
                tabseg.SetUpFromOpDays_LinearInRefFluidRate(OpDaysInIntervalBeingAdjusted, InjectionRate0, InjectionRate1)
                CumProdDuringAdjInterval = tabseg.RefFluidCumOverInterval
            Else
                CumProdDuringAdjInterval = AdjPt_XValues(i + 1) - AdjPt_XValues(i)
            End If
            Index(i) = Index(i + 1) - CumProdDuringAdjInterval
        Next
        For i = IndexOfSegmentBeingDraggedBackwardsFrom + 2 To UpperInd
            If WhetherPointNeedsSpecialHandling(i - 1) Or WhetherPointNeedsSpecialHandling(i) Then
                Dim InjectionRate0 As Double = FactorToConvertOutOfOperatingDayVariable * RateVals(i - 1)
                Dim InjectionRate1 As Double = FactorToConvertOutOfOperatingDayVariable * RateVals(i)
                OpDaysInIntervalBeingAdjusted = UorD * (OADates(i) - OADates(i - 1))
                tabseg = New TableSegment
                tabseg.SetUpFromOpDays_LinearInRefFluidRate(OpDaysInIntervalBeingAdjusted, InjectionRate0, InjectionRate1)
                CumProdDuringAdjInterval = tabseg.RefFluidCumOverInterval
            Else
                CumProdDuringAdjInterval = AdjPt_XValues(i) - AdjPt_XValues(i - 1)
            End If
            Index(i) = Index(i - 1) + CumProdDuringAdjInterval
        Next
        For i = 0 To UpperInd
            If Double.IsNaN(Index(i)) Or Double.IsInfinity(Index(i)) Then Exit Sub
        Next
        MoveInjectionPointsOnRateCumChart(Index, RateVals, IndexOfPointBeingDragged)
    End Sub
    ''' <summary>
    ''' Handles a drag on the oil-rate-versus-cumulative chart. Chart rates are converted to
    ''' operating-day rates and floored, and GOR is resampled at the new positions. The oil-cut
    ''' array, named BswVals here, is chosen by a core setting.
    ''' </summary>
    Public Sub MoveOilPointsOnRateCumChart(CumVals() As Double, RateVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = CumVals.GetUpperBound(0), i As Integer
        Dim GorVals(UpperInd) As Double, BswVals(UpperInd) As Double, LiquidRateVals(UpperInd) As Double
        Dim theLiqFromOil As Double
        Dim CumOilAtStart As Double = Parent.ParentAsSource.CumOilAtPredStart
        If CumVals(0) > CumOilAtStart Then CumVals(0) = CumOilAtStart
        For i = 0 To UpperInd
            LiquidRateVals(i) = RateVals(i) / Parent.FactorToConvertFromOperatingDayRateToChartRate
            If LiquidRateVals(i) <= MinimumRateForAdjTable Then LiquidRateVals(i) = MinimumRateForAdjTable
            GorVals(i) = PGORFromCumulativeOil(CumVals(i))
            ' When BSW is kept, the current oil cut is reused. Otherwise the current liquid rate
            ' is kept but raised to at least the new oil rate, so the cut stays at most 1; e.g.
            ' liquid 500 with oil 200 gives 0.4, while oil 600 raises liquid to 600 and gives cut
            ' 1.
            If FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingOilRate Then
                BswVals(i) = OilCutFromCumulative(CumVals(i))
            Else
                theLiqFromOil = LiquidRateFromCumulativeOil(CumVals(i))
                If theLiqFromOil < LiquidRateVals(i) Then theLiqFromOil = LiquidRateVals(i)
                BswVals(i) = LiquidRateVals(i) / theLiqFromOil
            End If
        Next
        SetUpFromArrays(CumVals, LiquidRateVals, BswVals, GorVals)
    End Sub
    ''' <summary>
    ''' Handles a drag on an injection rate-versus-cumulative chart. A zero array serves as both oil
    ''' cut and PGOR. SetUpFromArrays raises that oil cut to its lower bound and, off the production
    ''' network, sets liquid equal to rate, so the cut never feeds the liquid rate.
    ''' </summary>
    Public Sub MoveInjectionPointsOnRateCumChart(CumVals() As Double, InjectionRateVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = CumVals.GetUpperBound(0), FluidRateVals(UpperInd) As Double
        Dim GorVals(UpperInd) As Double, CumulativeInjectionAtStart As Double, i As Integer
        If Parent.NetworkType = NetworkTypeList.ftGasInjection Then CumulativeInjectionAtStart = Parent.ParentAsSource.CumGasInjAtPredStart() Else CumulativeInjectionAtStart = Parent.ParentAsSource.CumWaterInjAtPredStart()
        If CumVals(0) > CumulativeInjectionAtStart Then CumVals(0) = CumulativeInjectionAtStart
        For i = 0 To UpperInd
            FluidRateVals(i) = InjectionRateVals(i) / Parent.FactorToConvertFromOperatingDayRateToChartRate
            If FluidRateVals(i) <= MinimumRateForAdjTable Then FluidRateVals(i) = MinimumRateForAdjTable
            GorVals(i) = 0.0
        Next
        SetUpFromArrays(CumVals, FluidRateVals, GorVals, GorVals)
    End Sub

    ''' <summary>
    ''' Handles a drag on the liquid-rate-versus-cumulative chart. The floor is applied to the chart
    ''' values before conversion to operating-day rates. GOR is resampled from the current table.
    ''' </summary>
    Public Sub MoveLiquidPointsOnRateCumChart(CumVals() As Double, LiquidRateVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim UpperInd As Integer = CumVals.GetUpperBound(0)
        Dim RefFluidRateVals(UpperInd) As Double, GorVals(UpperInd) As Double, BswVals(UpperInd) As Double
        Dim i As Integer
        Dim FactorToConvertToLiquidRate As Double
        Dim CumOilAtStart As Double = Parent.ParentAsSource.CumOilAtPredStart
        If CumVals(0) > CumOilAtStart Then CumVals(0) = CumOilAtStart
        FactorToConvertToLiquidRate = 1.0 / Parent.FactorToConvertFromOperatingDayRateToChartRate
        For i = 0 To UpperInd
            If LiquidRateVals(i) < MinimumRateForAdjTable Then LiquidRateVals(i) = MinimumRateForAdjTable
            GorVals(i) = PGORFromCumulativeOil(CumVals(i))
            ' When BSW is kept, oil rate is the current cut times the new liquid, e.g. 0.3 × 1000
            ' gives 300. Otherwise the current oil rate is kept but capped at the new liquid, and
            ' the cut becomes oil over liquid: oil 300 with liquid 1000 gives 0.3, and with liquid
            ' 200 gives oil 200 and cut 1.
            If FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingLiquidRate Then
                BswVals(i) = OilCutFromCumulative(CumVals(i))
                RefFluidRateVals(i) = BswVals(i) * FactorToConvertToLiquidRate * LiquidRateVals(i)
            Else
                Dim MaxPossRefFluidRate As Double = FactorToConvertToLiquidRate * LiquidRateVals(i)
                RefFluidRateVals(i) = OilRateFromOilCumulative(CumVals(i))
                If RefFluidRateVals(i) > MaxPossRefFluidRate Then RefFluidRateVals(i) = MaxPossRefFluidRate
                BswVals(i) = RefFluidRateVals(i) / MaxPossRefFluidRate
            End If
        Next
        SetUpFromArrays(CumVals, RefFluidRateVals, BswVals, GorVals)
    End Sub

    ''' <summary>
    ''' Builds the insertion template for the AdjustableTables table. Each row holds the run, the
    ''' entity name, X, and the derivatives with respect to X of date, oil, gas, water and lift gas.
    ''' Every field starts as Nothing and is filled per row by
    ''' WritePropertiesToDatabaseIfAdjustable.
    ''' </summary>
    Friend Shared Function GetSqlInsertion(ForDatabase As FUTUREDatabase) As SqlInsertion
        Dim query As New SqlInsertion(ForDatabase)
        query.TableName = "AdjustableTables"
        query.AddField("Run", Nothing, FutureDataType.ftString)
        query.AddField("Name", Nothing, FutureDataType.ftString)
        query.AddField("X", Nothing, FutureDataType.ftdouble)
        query.AddField("dOADate_dX", Nothing, FutureDataType.ftdouble)
        query.AddField("dOil_dX", Nothing, FutureDataType.ftdouble)
        query.AddField("dGas_dX", Nothing, FutureDataType.ftdouble)
        query.AddField("dWater_dX", Nothing, FutureDataType.ftdouble)
        query.AddField("dLiftGas_dX", Nothing, FutureDataType.ftdouble)
        Return query
    End Function
    ''' <summary>
    ''' Writes one row per point into the database's shared insertion object, setting the run and
    ''' name once and the X-dependent fields per point.
    ''' </summary>
    Friend Sub WritePropertiesToDatabaseIfAdjustable(ByVal Database As FUTUREDatabase, ByVal RunID As String)
        Dim query As SqlInsertion = Database.SqlInsertionForAdjustableTables
        query.ChangeValue("Run", RunID)
        query.ChangeValue("Name", Parent.ParentMsEntity.Name)
        For i = 0 To NumberOfAdjustablePoints - 1
            Dim Xval As Double = AdjPt_XValues(i), DuplicateX As Boolean = False
            ' A point whose X is not above the previous one gets no row, so the stored X values
            ' strictly increase.
            If i > 0 AndAlso AdjPt_XValues(i) <= AdjPt_XValues(i - 1) Then DuplicateX = True
            If Not DuplicateX Then
                query.ChangeValue("X", Xval)
                ' Operating days per unit of index is the reciprocal of the rate, e.g. rate 200
                ' gives 0.005.
                query.ChangeValue("dOADate_dX", 1.0 / AdjPt_RefFluidRate(i))
                Select Case Parent.NetworkType
                    Case NetworkTypeList.ftGasInjection
                        query.ChangeValue("dGas_dX", 1.0)
                    Case NetworkTypeList.ftWaterInjection
                        query.ChangeValue("dWater_dX", 1.0)
                    Case NetworkTypeList.ftProduction
                        query.ChangeValue("dOil_dX", 1.0)
                        query.ChangeValue("dGas_dX", AdjPt_PGOR(i))
                        ' Water per unit oil is the water-oil ratio 1/cut - 1, capped at
                        ' MaxWORforAdjTable; e.g. cut 0.25 gives 3.
                        Dim WorVal As Double = Min(1.0 / AdjPt_OilCut(i) - 1.0, MaxWORforAdjTable)
                        query.ChangeValue("dWater_dX", WorVal)
                End Select
                query.SubmitCurrentValuesToGroup()
            End If
        Next
        query = Nothing
    End Sub
    ''' <summary>
    ''' Loads this entity's points for a run, either from the scenario's cached table of all
    ''' adjustable tables or by querying the database. Missing rows raise an ApplicationException
    ''' naming the entity and database address. The row values are handed to SetUpFromArraysIndX,
    ''' which turns derivatives back into rates, oil cuts and GORs.
    ''' </summary>
    Friend Sub ReadAdjustableTableFromDatabase(ByVal DatabaseToRead As FUTUREDatabase, ByVal RunID As String)
        Dim QueryString As String, myTable As DataTable
        Dim NoData As Boolean = False
        Dim OpenFromDataTable As Boolean
        Dim thisScenario As Scenario = Parent.ParentAsScenarioEntity.ParentScenario
        ' The first comparison reads as (DatabaseToRead Is undo database) = False. So the cache is
        ' used only when not reading the undo database, the cache exists, and the run is the
        ' scenario's current run.
        If DatabaseToRead Is FUTUREApplication.Instance.DBForUndoChanges = False AndAlso thisScenario.DataTableOfAllAdjustableTables IsNot Nothing AndAlso thisScenario(False) IsNot Nothing AndAlso RunID = thisScenario(False).ID Then
            OpenFromDataTable = True
        Else
            OpenFromDataTable = False
        End If
        If OpenFromDataTable Then
            ' The cached rows are filtered by entity name only; the run was matched by the
            ' condition above. Single quotes are doubled so a name containing one stays a valid
            ' filter literal.
            Dim rows() As DataRow = thisScenario.DataTableOfAllAdjustableTables.Select("Name = '" & Replace(Parent.ParentMsEntity.Name, "'", "''") & "'")
            If rows.Count > 0 Then myTable = rows.CopyToDataTable Else NoData = True
        Else
            ' ORDER BY X returns rows in the rising X order that SetUpFromArraysIndX requires;
            ' otherwise it throws on a decrease.
            QueryString = "SELECT * FROM AdjustableTables WHERE Run = '" & Replace(RunID, "'", "''") & "' AND Name = '" & Replace(Parent.ParentMsEntity.Name, "'", "''") & "' ORDER BY X"
            myTable = DatabaseToRead.OpenDataTable(QueryString)
            If myTable.Rows.Count = 0 Then NoData = True
        End If
        If Not NoData Then
            Dim Ubound As Integer = myTable.Rows.Count - 1, i As Integer
            Dim X_arr(Ubound), ORATE_dx(Ubound), WRATE_dx(Ubound), GRATE_dx(Ubound), dOpDays_dx(Ubound) As Double
            For i = 0 To Ubound
                X_arr(i) = RemoveDBNulls(myTable.Rows(i).Item("X"))
                ORATE_dx(i) = RemoveDBNulls(myTable.Rows(i).Item("dOil_dX"))
                GRATE_dx(i) = RemoveDBNulls(myTable.Rows(i).Item("dGas_dX"))
                WRATE_dx(i) = RemoveDBNulls(myTable.Rows(i).Item("dWater_dX"))
                dOpDays_dx(i) = RemoveDBNulls(myTable.Rows(i).Item("dOADate_dX"))
            Next
            ' Arguments map to the parameters dOil, dWater, dGas and dOpDays in that order.
            SetUpFromArraysIndX(X_arr, ORATE_dx, WRATE_dx, GRATE_dx, dOpDays_dx)
        Else
            Throw New ApplicationException(Parent.ParentMsEntity.Name & " - unable to read adjustable table from " & DatabaseToRead.Address)
        End If
    End Sub
    ''' <summary>
    ''' Builds a five-point starting table from the cumulative at prediction start. The arguments
    ''' land as x, dOil_dx, dWater_dx, dGas_dx and dOpDays_dx, so for production Grs_arr acts as
    ''' water per unit oil and Wrs_arr 0.5 as PGOR. That gives oil cut 1 - 0.2i and rate
    ''' (1-0.2i)/0.0001, e.g. point 2 has cut 0.6 and rate 6000, with points 200000 apart.
    ''' </summary>
    Friend Sub CreateDefaultAdjustableTable()
        Dim TimeAxes(4), Ors_Arr(4), Grs_arr(4), Wrs_arr(4), Wrs_dx(4), LiftGasRate_dx(4), grad, OperatingDays, X_offset As Double
        Dim i As Integer
        Select Case Parent.NetworkType
            Case NetworkTypeList.ftProduction
                X_offset = Parent.ParentAsSource.CumOilAtPredStart
                For i = 0 To 4
                    TimeAxes(i) = i * 200000.0 + X_offset
                    Ors_Arr(i) = 1.0
                    Wrs_arr(i) = 0.5
                    grad = i * 0.2
                    Grs_arr(i) = grad / (1.0 - grad)
                    LiftGasRate_dx(i) = 0.0
                    Wrs_dx(i) = 0.0001 / (1.0 - grad)
                Next
            Case Else
                ' Injection points are 2000000 apart. For gas injection Wrs_arr lands as dGas_dx
                ' and for water injection Grs_arr lands as dWater_dx. Either way the rate is
                ' 1/(1/OperatingDays), falling from 10000 to 2000.
                If Parent.NetworkType = NetworkTypeList.ftGasInjection Then X_offset = Parent.ParentAsSource.CumGasInjAtPredStart Else X_offset = Parent.ParentAsSource.CumWaterInjAtPredStart
                For i = 0 To 4
                    TimeAxes(i) = i * 2000000.0 + X_offset
                    Ors_Arr(i) = 0.0
                    If Parent.NetworkType = NetworkTypeList.ftGasInjection Then
                        Wrs_arr(i) = 1.0
                        Grs_arr(i) = 0.0
                    Else
                        Wrs_arr(i) = 0.0
                        Grs_arr(i) = 1.0
                    End If
                    LiftGasRate_dx(i) = 0.0
                    OperatingDays = 10000.0 - 2000.0 * i
                    Wrs_dx(i) = 1.0 / OperatingDays
                Next
        End Select
        SetUpFromArraysIndX(TimeAxes, Ors_Arr, Grs_arr, Wrs_arr, Wrs_dx)
    End Sub
    ''' <summary>
    ''' Converts stored per-unit-index derivatives into rates, oil cuts and GORs; e.g. production
    ''' with dOil 1, dWater 3, dGas 150 and dOpDays 0.01 gives cut 0.25, PGOR 150 and rate 100. Zero
    ''' or negative operating days and decreasing X throw. Equal X passes here but is rejected by
    ''' SetUpFromArrays.
    ''' </summary>
    Public Sub SetUpFromArraysIndX(x() As Double, dOil_dx() As Double, dWater_dx() As Double, dGas_dx() As Double, dOpDays_dx() As Double)
        Dim ubound As Integer = x.GetUpperBound(0), dLiqRate As Double, dOil_dt(ubound), dWater_dt(ubound), dGas_dt(ubound) As Double, i As Integer
        Dim OperatingDaysUpperBound As Double = 1000.0
        ' The setter resamples the old table to the new count and throws outside 2 to 100, so a
        ' read of one row fails here.
        NumberOfAdjustablePoints = ubound + 1
        For i = 0 To ubound
            If dOpDays_dx(i) <= 0.0 Then Throw New ApplicationException(Parent.ParentMsEntity.Name & " - infinite rates in adjustable table")
            If i > 0 AndAlso x(i) < x(i - 1) Then Throw New ApplicationException(Parent.ParentMsEntity.Name & " - adjustable table x variable cannot be decreasing")
            If dWater_dx(i) > MaxWORforAdjTable Then dWater_dx(i) = MaxWORforAdjTable
            ' Capping operating days per unit at 1000 keeps the derived production rate at or
            ' above 0.001 per unit of oil.
            If dOpDays_dx(i) > OperatingDaysUpperBound Then dOpDays_dx(i) = OperatingDaysUpperBound
            dLiqRate = dOil_dx(i) + dWater_dx(i)
            ' Oil fraction of liquid; with no liquid the point is treated as all oil.
            If dLiqRate > 0.0 Then dOil_dt(i) = dOil_dx(i) / dLiqRate Else dOil_dt(i) = 1.0
            If dOil_dx(i) > 0.0 Then dGas_dt(i) = dGas_dx(i) / dOil_dx(i) Else dGas_dt(i) = 0.0
            ' The rate, held in dWater_dt, is the network's own fluid per unit index over
            ' operating days per unit index.
            Select Case Parent.NetworkType
                Case NetworkTypeList.ftGasInjection
                    dWater_dt(i) = dGas_dx(i) / dOpDays_dx(i)
                Case NetworkTypeList.ftWaterInjection
                    dWater_dt(i) = dWater_dx(i) / dOpDays_dx(i)
                Case NetworkTypeList.ftProduction
                    dWater_dt(i) = dOil_dx(i) / dOpDays_dx(i)
            End Select
        Next
        SetUpFromArrays(x, dWater_dt, dOil_dt, dGas_dt)
    End Sub
    ''' <summary>
    ''' Rebuilds segments and running totals from the current point arrays, e.g. after their
    ''' contents have been changed directly.
    ''' </summary>
    Friend Sub RereadArrays()
        SetUpFromArrays(Me.AdjPt_XValues, AdjPt_RefFluidRate, AdjPt_OilCut, AdjPt_PGOR)
    End Sub
    ''' <summary>
    ''' Refits rates so the points are reached at the given operating days. It applies only to the
    ''' reference-rate law and returns False otherwise. Only the rate array changes here; segments
    ''' and running totals are rebuilt when SetUpFromArrays next runs, e.g. through RereadArrays.
    ''' </summary>
    Friend Function AdjustRatesToHonourOperatingDays(OpDays() As Double) As Boolean
        If OpDays.GetUpperBound(0) <> NumberOfAdjustablePoints - 1 Then Throw New ApplicationException("Operating days array must have the same number of points as the adjustable table")
        If Me.IsLinearInLiquidRate Then Return False 'currently you cannot use this method to force a specified volume to be produced if the fluid flow is linear in liquid rate
        Dim myfunction As New xyFunction
        ' With operating days as x and cumulative as y, the slope at each point is cumulative per
        ' operating day, which is the rate; e.g. cumulative rising 100 per operating day gives
        ' 100.
        myfunction.LoadData(OpDays, Me.AdjPt_XValues)
        For i = 0 To NumberOfAdjustablePoints - 1
            AdjPt_RefFluidRate(i) = myfunction.dF_Quadratic(OpDays(i))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Central rebuild. It stores clamped copies of the inputs, then rebuilds segments and running
    ''' totals. All inputs need at least NumberOfAdjustablePoints entries, and the point arrays must
    ''' already have that size.
    ''' </summary>
    Friend Sub SetUpFromArrays(ByVal x() As Double, ByVal RefFluidRate() As Double, ByVal OilCut() As Double, ByVal PGOR() As Double)
        ' Ordering is checked before anything is written, so a rejected input leaves the current
        ' table intact.
        For i = 1 To NumberOfAdjustablePoints - 1
            If x(i) <= x(i - 1) Then Throw New ApplicationException("Adjustable points must be increasing")
        Next

        Dim myTableSegment As TableSegment
        For i = 0 To NumberOfAdjustablePoints - 1
            AdjPt_XValues(i) = x(i)
            AdjPt_RefFluidRate(i) = Max(RefFluidRate(i), MinimumRateForAdjTable)
            AdjPt_OilCut(i) = ApplyLowerAndUpperBounds(OilCut(i), 9.99999999995449E-06, 1.0) 'lowerbound must be high enough that (water rate + oil rate) * oil cut is > 0 (used to give liquid & water rates when FUTURE does simulator string)
            AdjPt_PGOR(i) = Max(PGOR(i), 0.0)
            ' Production liquid is rate over oil cut, e.g. 200 at cut 0.25 gives 800. Other
            ' networks take liquid equal to rate.
            If Parent.NetworkType = NetworkTypeList.ftProduction Then
                AdjPt_LiquidRate(i) = AdjPt_RefFluidRate(i) / AdjPt_OilCut(i)
            Else
                AdjPt_LiquidRate(i) = AdjPt_RefFluidRate(i)
            End If
        Next
        ' Clearing comes first because each new segment appends itself and takes its index from
        ' the list count.
        Segments.Clear()


        AdjPt_OpDaysFromTableStart(0) = 0.0
        AdjPt_CumProdGasFromTableStart(0) = 0.0

        ' Each segment is built from the arrays just stored, and its totals extend the running
        ' sums; e.g. segments of 90 and 60 operating days give 0, 90 and 150.
        For i = 0 To NumberOfAdjustablePoints - 2
            myTableSegment = New TableSegment(Me)
            AdjPt_OpDaysFromTableStart(i + 1) = AdjPt_OpDaysFromTableStart(i) + myTableSegment.TotalOpDays
            AdjPt_CumProdGasFromTableStart(i + 1) = AdjPt_CumProdGasFromTableStart(i) + myTableSegment.TotalProdGas
        Next
    End Sub

    ''' <summary>
    ''' Cumulative produced gas at the first point: gas at prediction start minus gas produced from
    ''' the first point to the start value, e.g. 5e6 - 1e6 = 4e6.
    ''' </summary>
    Public ReadOnly Property CumProdGasAtTableStart As Double
        Get
            Return Parent.ParentAsSource.CumProdGasAtPredStart - CumProdGasSinceTableStartFromIndexVariable(Me.StartValue)
        End Get
    End Property
    ''' <summary>
    ''' Operating days from prediction start back to the first point, as a negative number or zero;
    ''' e.g. 120 operating days between them gives -120. A start value beyond the last point gives
    ''' NaN from the helper.
    ''' </summary>
    Public ReadOnly Property OpDaysAtTableStart As Double
        Get
            If StartValue >= Me.AdjPt_XValues(0) Then
                Return -OperatingDaysSinceTableStartFromIndexVariable(Me.StartValue)
            Else
                Return 0.0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Point count. Changing it resamples the table evenly between its first and last X.
    ''' </summary>
    Public Property NumberOfAdjustablePoints As Integer
        Get
            Return m_NumberOfAdjustablePoints
        End Get
        Set(value As Integer)
            ' The check uses the literal 2, matching MinNumberOfPoints.
            If value < 2 Or value > MaxNumberOfPoints Then Throw New ApplicationException(Parent.ParentMsEntity.Name & " - The number of points on its adjustable table must be between " & MinNumberOfPoints.ToString & " and " & MaxNumberOfPoints.ToString & " (inclusive)")
            If value <> m_NumberOfAdjustablePoints Then
                Dim TempNumberMinus1 As Integer = value - 1, TempX(TempNumberMinus1) As Double, TempRefFluidRate(TempNumberMinus1) As Double, TempOilCut(TempNumberMinus1) As Double, TempPGOR(TempNumberMinus1) As Double, i As Integer
                ' Even spacing over the old range; e.g. X 0 to 4 resampled to three points gives
                ' step 2 and X values 0, 2 and 4.
                Dim Stepsize As Double = (AdjPt_XValues(m_NumberOfAdjustablePoints - 1) - AdjPt_XValues(0)) / (TempNumberMinus1)
                For i = 0 To TempNumberMinus1
                    TempX(i) = AdjPt_XValues(0) + i * Stepsize
                    TempRefFluidRate(i) = AdjTab_ReferenceFluidRate(TempX(i))
                    ' Off the production network, oil cut and PGOR stay zero and are clamped by
                    ' SetUpFromArrays.
                    If Parent.NetworkType = NetworkTypeList.ftProduction Then
                        TempOilCut(i) = OilCutFromCumulative(TempX(i))
                        TempPGOR(i) = PGORFromCumulativeOil(TempX(i))
                    End If
                Next
                ' ReDim without Preserve clears the arrays, so the resampled values must be read
                ' from the old arrays before this line. The count is updated before
                ' SetUpFromArrays, which loops over it.
                ReDim AdjPt_XValues(TempNumberMinus1), AdjPt_RefFluidRate(TempNumberMinus1), AdjPt_OilCut(TempNumberMinus1), AdjPt_PGOR(TempNumberMinus1), AdjPt_LiquidRate(TempNumberMinus1)
                ReDim AdjPt_OpDaysFromTableStart(TempNumberMinus1)
                ReDim AdjPt_CumProdGasFromTableStart(TempNumberMinus1)
                m_NumberOfAdjustablePoints = value
                SetUpFromArrays(TempX, TempRefFluidRate, TempOilCut, TempPGOR)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The table covers the index range from its first to its last X.
    ''' </summary>
    Public Overrides ReadOnly Property IndexVariableLowerBound As Double
        Get
            Return Me.AdjPt_XValues(0)
        End Get
    End Property
    Public Overrides ReadOnly Property IndexVariableUpperBound As Double
        Get
            Return AdjPt_XValues(NumberOfAdjustablePoints - 1)
        End Get
    End Property
    ''' <summary>
    ''' The count is set first so the target's arrays have the right size. That setter first
    ''' resamples the target's own table, which SetUpFromArrays then overwrites with this table's
    ''' points.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(AnotherTableModel As TableModel)
        Dim theAdjustableTable As AdjustableTable = DirectCast(AnotherTableModel, AdjustableTable)
        theAdjustableTable.NumberOfAdjustablePoints = Me.NumberOfAdjustablePoints
        theAdjustableTable.SetUpFromArrays(Me.AdjPt_XValues, Me.AdjPt_RefFluidRate, Me.AdjPt_OilCut, Me.AdjPt_PGOR)
    End Sub

    ''' <summary>
    ''' Reference rate at an index value, used when resampling. A date-indexed table gives 0. For
    ''' oil indexing with LinearInterpolationInLiquidRate set, the rate is the interpolated liquid
    ''' times the interpolated cut, which differs from interpolating the rate itself.
    ''' </summary>
    Friend Function AdjTab_ReferenceFluidRate(ByVal ValOfIndexVariable As Double) As Double
        If IndexVariable <> TableIndexVariables.ftOADate Then
            If IndexVariable = TableIndexVariables.ftOil And LinearInterpolationInLiquidRate Then
                Dim LiquidRateAtThisOilCumulative As Double = LinearInterpOnArrays(ValOfIndexVariable, AdjPt_XValues, AdjPt_LiquidRate, False)
                Dim OilCutAtThisOilCumulative As Double = LinearInterpOnArrays(ValOfIndexVariable, AdjPt_XValues, AdjPt_OilCut, False)
                Return OilCutAtThisOilCumulative * LiquidRateAtThisOilCumulative
            Else
                Return LinearInterpOnArrays(ValOfIndexVariable, AdjPt_XValues, AdjPt_RefFluidRate, True)
            End If
        End If
        Return 0.0
    End Function
    ''' <summary>
    ''' Injected-gas and injected-water bounds are the table's X range only on the matching
    ''' injection network, and 0 otherwise.
    ''' </summary>
    Public Overrides ReadOnly Property CumInjGasLowerBound As Double
        Get
            If Parent.NetworkType = NetworkTypeList.ftGasInjection Then Return Me.AdjPt_XValues(0) Else Return 0.0
        End Get
    End Property
    Public Overrides ReadOnly Property CumInjGasUpperBound As Double
        Get
            If Parent.NetworkType = NetworkTypeList.ftGasInjection Then Return Me.AdjPt_XValues(Me.NumberOfAdjustablePoints - 1) Else Return 0.0
        End Get
    End Property
    Public Overrides ReadOnly Property CumInjWaterLowerBound As Double
        Get
            If Parent.NetworkType = NetworkTypeList.ftWaterInjection Then Return Me.AdjPt_XValues(0) Else Return 0.0
        End Get
    End Property
    Public Overrides ReadOnly Property CumInjWaterUpperBound As Double
        Get
            If Parent.NetworkType = NetworkTypeList.ftWaterInjection Then Return Me.AdjPt_XValues(Me.NumberOfAdjustablePoints - 1) Else Return 0.0
        End Get
    End Property
    Public Overrides ReadOnly Property CumLiquidLowerBound As Double
    'not currently implemented
        Get
            Return 0.0
        End Get
    End Property
    Public Overrides ReadOnly Property CumLiquidUpperBound As Double
    'not currently implemented
        Get
            Return 0.0
        End Get
    End Property
    ''' <summary>
    ''' Oil bounds are the X range on the production network. Elsewhere the lower bound is 0 and the
    ''' upper bound is the oil cumulative at prediction start.
    ''' </summary>
    Friend Overrides ReadOnly Property CumOilLowerBound As Double
        Get
            If Parent.NetworkType = NetworkTypeList.ftProduction Then Return Me.AdjPt_XValues(0) Else Return 0.0
        End Get
    End Property
    Friend Overrides ReadOnly Property CumOilUpperBound As Double
        Get
            If Parent.NetworkType = NetworkTypeList.ftProduction Then Return Me.AdjPt_XValues(Me.NumberOfAdjustablePoints - 1) Else Return Parent.ParentAsSource.CumOilAtPredStart
        End Get
    End Property
    ''' <summary>
    ''' Produced-gas bounds run from gas at the first point to that plus the gas accumulated to the
    ''' last point.
    ''' </summary>
    Public Overrides ReadOnly Property CumProdGasLowerBound As Double
        Get
            Return CumProdGasAtTableStart
        End Get
    End Property
    Public Overrides ReadOnly Property CumProdGasUpperBound As Double
        Get
            Return AdjPt_CumProdGasFromTableStart(m_NumberOfAdjustablePoints - 1) + CumProdGasAtTableStart
        End Get
    End Property
    ''' <summary>
    ''' Only an oil-indexed table has a cumulative oil, which is the index itself.
    ''' </summary>
    Public Overrides Function CumulativeOil(ValOfIndexVariable As Double) As Double
        Select Case IndexVariable
            Case TableIndexVariables.ftOil
                Return ValOfIndexVariable
            Case Else
                Return 0.0
        End Select
    End Function
    Public Overrides Function CumulativeLiquid(ValOfIndexVariable As Double) As Double
    'not implemented
        Return 0.0
    End Function
    ''' <summary>
    ''' Cumulative produced gas at an index value is the gas since the first point plus the gas at
    ''' the first point. It is NaN outside the X range.
    ''' </summary>
    Public Overrides Function CumulativeProdGas(ValOfIndexVariable As Double) As Double
        Return CumProdGasSinceTableStartFromIndexVariable(ValOfIndexVariable) + CumProdGasAtTableStart
    End Function
    Friend Overrides Function dLiftGas_dx(ValOfIndexVariable As Double) As Double
        Return 0.0
    End Function
    ''' <summary>
    ''' An oil-indexed table makes one unit of oil per unit of index. Other cumulative indices make
    ''' none, a date index throws NotImplementedException, and any other value throws
    ''' NotSupportedException.
    ''' </summary>
    Friend Overrides Function dOil_dx(ValOfIndexVariable As Double) As Double
        Select Case Me.IndexVariable
            Case TableIndexVariables.ftOil
                Return 1.0
            Case TableIndexVariables.ftOADate
                Throw New NotImplementedException("Todo. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            Case TableIndexVariables.ftWater, TableIndexVariables.ftProdGas, TableIndexVariables.ftInjectionGas, TableIndexVariables.ftInjectionWater
                Return 0.0
            Case Else
                Throw New NotSupportedException("Unexpected index variable. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End Select
    End Function
    ''' <summary>
    ''' Operating days per unit of index are the reciprocal of the interpolated rate, e.g. rate 200
    ''' gives 0.005. A date index gives 0.
    ''' </summary>
    Friend Overrides Function dOpDays_dx(ValOfIndexVariable As Double) As Double
        Select Case Me.IndexVariable
            Case TableIndexVariables.ftOil
                Return 1.0 / OilRateFromOilCumulative(ValOfIndexVariable)
            Case TableIndexVariables.ftInjectionGas
                Return 1.0 / InjGasRateFromInjGasCumulative(ValOfIndexVariable)
            Case TableIndexVariables.ftInjectionWater
                Return 1.0 / InjWaterRateFromInjWaterCumulative(ValOfIndexVariable)
            Case TableIndexVariables.ftOADate
                Return 0.0
            Case Else
                Throw New NotSupportedException("Unexpected index variable. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End Select
    End Function
    ''' <summary>
    ''' Gas per unit of index is the interpolated PGOR for oil indexing, 1 for injected-gas indexing
    ''' and 0 for injected water.
    ''' </summary>
    Friend Overrides Function dTotalGas_dx(ValOfIndexVariable As Double) As Double
        Select Case Me.IndexVariable
            Case TableIndexVariables.ftOil
                Return PGORFromCumulativeOil(ValOfIndexVariable)
            Case TableIndexVariables.ftOADate
                Throw New NotImplementedException("To do. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            Case TableIndexVariables.ftInjectionGas
                Return 1.0
            Case TableIndexVariables.ftInjectionWater
                Return 0.0
            Case Else
                Throw New NotSupportedException("Unexpected index variable. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End Select
    End Function
    ''' <summary>
    ''' Water per unit of oil is the water-oil ratio 1/cut - 1, e.g. cut 0.2 gives 4. Injected-water
    ''' indexing gives 1 and injected-gas indexing gives 0.
    ''' </summary>
    Friend Overrides Function dWater_dx(ValOfIndexVariable As Double) As Double
        Select Case Me.IndexVariable
            Case TableIndexVariables.ftOil
                Return 1.0 / OilCutFromCumulative(ValOfIndexVariable) - 1.0
            Case TableIndexVariables.ftOADate
                Throw New NotImplementedException("To do. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            Case TableIndexVariables.ftInjectionGas
                Return 0.0
            Case TableIndexVariables.ftInjectionWater
                Return 1.0
            Case Else
                Throw New NotSupportedException("Unexpected index variable. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End Select
    End Function
    Friend Overrides Function FGLRfromCumLiquid(CumulativeLiquid As Double) As Double
        Return 0.0
    End Function
    ''' <summary>
    ''' A date is first mapped to cumulative oil; gas rate is then oil rate times PGOR there.
    ''' </summary>
    Friend Overrides Function GasRateFromOADate(OADate As Double) As Double
        Dim CumulativeOil As Double = IndexVariableFromForecastOADate(OADate)
        Return OilRateFromOilCumulative(CumulativeOil) * PGORFromCumulativeOil(CumulativeOil)
    End Function
    Friend Overrides Function InjectionGasRateFromOADate(OADate As Double) As Double
        Dim CumulativeInjectionGas As Double = IndexVariableFromForecastOADate(OADate)
        Return InjGasRateFromInjGasCumulative(CumulativeInjectionGas)
    End Function
    Friend Overrides Function InjectionWaterRateFromOADate(OADate As Double) As Double
        Dim CumulativeInjectionWater As Double = IndexVariableFromForecastOADate(OADate)
        Return InjWaterRateFromInjWaterCumulative(CumulativeInjectionWater)
    End Function
    ''' <summary>
    ''' Interpolates the rate array whatever the network type. The injection rate-time handler uses
    ''' it to read current rates.
    ''' </summary>
    Private Function InjRateFromInjCumulative(CumulativeInjectionFluid As Double) As Double
        Return LinearInterpOnArrays(CumulativeInjectionFluid, AdjPt_XValues, AdjPt_RefFluidRate, False)
    End Function
    ''' <summary>
    ''' Injected gas or water has a rate only on its own injection network, and 0 elsewhere.
    ''' </summary>
    Public Overrides Function InjGasRateFromInjGasCumulative(CumulativeInjectionGas As Double) As Double
        If Parent.NetworkType = NetworkTypeList.ftGasInjection Then
            Return LinearInterpOnArrays(CumulativeInjectionGas, AdjPt_XValues, AdjPt_RefFluidRate, False)
        Else
            Return 0.0
        End If
    End Function
    Friend Overrides Function InjWaterRateFromInjWaterCumulative(CumulativeInjectionWater As Double) As Double
        If Parent.NetworkType = NetworkTypeList.ftWaterInjection Then
            Return LinearInterpOnArrays(CumulativeInjectionWater, AdjPt_XValues, AdjPt_RefFluidRate, False)
        Else
            Return 0.0
        End If
    End Function
    ''' <summary>
    ''' The liquid-linear law interpolates the liquid array directly, while the other law divides
    ''' oil rate by oil cut. OilRateFromOilCumulative calls back here only in the liquid-linear law,
    ''' so neither law loops.
    ''' </summary>
    Friend Overrides Function LiquidRateFromCumulativeOil(CumulativeOil As Double) As Double
        If Me.IsLinearInLiquidRate Then
            Return LinearInterpOnArrays(CumulativeOil, Me.AdjPt_XValues, Me.AdjPt_LiquidRate, False)
        Else
            Return OilRateFromOilCumulative(CumulativeOil) / OilCutFromCumulative(CumulativeOil)
        End If
    End Function
    Friend Overrides Function LiquidRateFromOADate(OADate As Double) As Double
        Dim CumulativeOil As Double = IndexVariableFromForecastOADate(OADate)
        Return LiquidRateFromCumulativeOil(CumulativeOil)
    End Function
    ''' <summary>
    ''' Earliest forecast date: prediction start plus the operating days to the first point divided
    ''' by uptime; e.g. -90 operating days at uptime 0.9 gives 100 calendar days before the start.
    ''' </summary>
    Public Overrides ReadOnly Property OADateLowerBound As Double
        Get
            If Parent.Uptime > 0.0 Then
                Return Parent.PredictionStartDate.ToOADate + OpDaysAtTableStart / Parent.Uptime
            Else
                Return Parent.PredictionStartDate.ToOADate
            End If
        End Get
    End Property
    Friend Overrides Function OilRateFromOADate(OADate As Double) As Double
        Dim CumulativeOil As Double = IndexVariableFromForecastOADate(OADate)
        Return OilRateFromOilCumulative(CumulativeOil)
    End Function
    ''' <summary>
    ''' In the liquid-linear law the oil rate is the product of two interpolations, so it varies
    ''' quadratically between points. In the other law it interpolates linearly. Water or
    ''' produced-gas indexing gives 0, and other indices throw.
    ''' </summary>
    Friend Overrides Function OilRateFromOilCumulative(CumulativeOil As Double) As Double
        Select Case IndexVariable
            Case TableIndexVariables.ftOil
                If Me.IsLinearInLiquidRate Then
                    Return LiquidRateFromCumulativeOil(CumulativeOil) * OilCutFromCumulative(CumulativeOil)
                Else
                    Return LinearInterpOnArrays(CumulativeOil, AdjPt_XValues, AdjPt_RefFluidRate, False)
                End If
            Case TableIndexVariables.ftWater, TableIndexVariables.ftProdGas
                Return 0.0
            Case Else
                Throw New NotImplementedException("Functionality needs updating. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End Select
    End Function
    ''' <summary>
    ''' Shifts from a table-start origin to a prediction-start origin; e.g. 150 operating days after
    ''' the first point, with the first point at -90, gives 60.
    ''' </summary>
    Friend Overrides Function OperatingDaysSincePredictionStartFromIndexVariable(ValueOfIndexVariable As Double) As Double
        Return OperatingDaysSinceTableStartFromIndexVariable(ValueOfIndexVariable) + OpDaysAtTableStart
    End Function
    ''' <summary>
    ''' Returns NaN outside the X range. Otherwise it adds the running gas total at the lower point
    ''' to the gas produced inside that point's segment. At the last point there is no following
    ''' segment, so the running total alone is returned.
    ''' </summary>
    Private Function CumProdGasSinceTableStartFromIndexVariable(ValueOfIndexVariable As Double) As Double
        If ValueOfIndexVariable < AdjPt_XValues(0) Or ValueOfIndexVariable > AdjPt_XValues(Me.NumberOfAdjustablePoints - 1) Then
            Return Double.NaN
        Else
            Dim IndOfLowerPoint As Integer = IndexOfPtBelowThisValue(ValueOfIndexVariable)
            If IndOfLowerPoint = Me.NumberOfAdjustablePoints - 1 Then
                Return AdjPt_CumProdGasFromTableStart(IndOfLowerPoint)
            Else
                Dim SegmentCorrespondingToThisPosition As TableSegment = Segments(IndOfLowerPoint)
                Dim CumOilIntoSegment As Double = ValueOfIndexVariable - AdjPt_XValues(IndOfLowerPoint), CumProdFromThisPoint As Double
                If CumOilIntoSegment > 0.0 Then CumProdFromThisPoint = SegmentCorrespondingToThisPosition.CumProdGasFromCumOil(CumOilIntoSegment) Else CumProdFromThisPoint = 0.0
                Return AdjPt_CumProdGasFromTableStart(IndOfLowerPoint) + CumProdFromThisPoint
            End If
        End If
    End Function
    ''' <summary>
    ''' Same shape as the gas lookup but for operating days. A value exactly on a point adds nothing
    ''' from the segment.
    ''' </summary>
    Private Function OperatingDaysSinceTableStartFromIndexVariable(ValueOfIndexVariable As Double) As Double
        If ValueOfIndexVariable < AdjPt_XValues(0) Or ValueOfIndexVariable > AdjPt_XValues(Me.NumberOfAdjustablePoints - 1) Then 'hit this line when producing from completion over time during prediction
            Return Double.NaN
        Else
            Dim IndOfLowerPoint As Integer = IndexOfPtBelowThisValue(ValueOfIndexVariable)
            If IndOfLowerPoint = Me.NumberOfAdjustablePoints - 1 Then
                Return AdjPt_OpDaysFromTableStart(IndOfLowerPoint)
            Else
                Dim SegmentCorrespondingToThisPosition As TableSegment = Segments(IndOfLowerPoint)
                Dim CumOilIntoSegment As Double = ValueOfIndexVariable - AdjPt_XValues(IndOfLowerPoint), OpDaysFromThisPoint As Double
                If CumOilIntoSegment > 0.0 Then OpDaysFromThisPoint = SegmentCorrespondingToThisPosition.OperatingDaysFromCumulative(CumOilIntoSegment) Else OpDaysFromThisPoint = 0.0
                Return AdjPt_OpDaysFromTableStart(IndOfLowerPoint) + OpDaysFromThisPoint
            End If
        End If
    End Function
    ''' <summary>
    ''' The three searches find the last entry at or below the value in X, the operating-day totals
    ''' or the gas totals respectively. A negative result is treated by the callers as lying before
    ''' the first point.
    ''' </summary>
    Private Function IndexOfPtBelowThisValue(ValueOfIndexVariable As Double) As Integer
        Return Utilities.FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(AdjPt_XValues, ValueOfIndexVariable, False)
    End Function
    Private Function IndexOfPtBelowThisOpDaysSinceTableStart(OpDaysSinceTableStart As Double) As Integer
        Return Utilities.FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(AdjPt_OpDaysFromTableStart, OpDaysSinceTableStart, False)
    End Function
    Private Function IndexOfPtBelowThisCumProdGasSinceTableStart(CumProdGasSinceTableStart As Double) As Integer
        Return Utilities.FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(AdjPt_CumProdGasFromTableStart, CumProdGasSinceTableStart, False)
    End Function
    Friend Overrides Function CgrFromCumulativeProdGas(CumulativeProdGas As Double) As Double
        Return 0.0
    End Function
    Friend Overrides Function WgrFromCumulativeProdGas(CumulativeProdGas As Double) As Double
        Return 0.0
    End Function
    ''' <summary>
    ''' PGOR interpolates linearly in cumulative oil. Water or produced-gas indexing gives 0, and
    ''' other indices throw.
    ''' </summary>
    Friend Overrides Function PGORFromCumulativeOil(CumulativeOil As Double) As Double
        Select Case IndexVariable
            Case TableIndexVariables.ftOil
                Return LinearInterpOnArrays(CumulativeOil, Me.AdjPt_XValues, AdjPt_PGOR, False)
            Case TableIndexVariables.ftWater, TableIndexVariables.ftProdGas
                Return 0.0
            Case Else
                Throw New NotImplementedException("Functionality needs updating. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End Select
    End Function
    ''' <summary>
    ''' Gas rate at a cumulative gas value: the value is mapped back to cumulative oil, and the
    ''' result is PGOR times oil rate there.
    ''' </summary>
    Public Overrides Function ProdGasRateFromProdGasCumulative(CumulativeProdGas As Double) As Double
        Dim CumulativeOil As Double = IndexVariableFromCumProdGas(CumulativeProdGas)
        Dim PGOR As Double = PGORFromCumulativeOil(CumulativeOil)
        Dim OilRate As Double = OilRateFromOilCumulative(CumulativeOil)
        Return PGOR * OilRate
    End Function
    ''' <summary>
    ''' Value of the table's index at prediction start: cumulative injected gas, cumulative oil or
    ''' cumulative injected water, by network type.
    ''' </summary>
    Public Overrides ReadOnly Property StartValue As Double
        Get
            Select Case Me.Parent.NetworkType
                Case NetworkTypeList.ftGasInjection
                    Return Me.Parent.ParentAsSource.CumGasInjAtPredStart
                Case NetworkTypeList.ftProduction
                    Return Me.Parent.ParentAsSource.CumOilAtPredStart
                Case Else
                    Return Me.Parent.ParentAsSource.CumWaterInjAtPredStart
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Water cut is one minus the interpolated oil cut, so it lies between 0 and about 0.99999.
    ''' </summary>
    Friend Overrides Function WaterCutFromCumulative(CumulativeOil As Double) As Double
        Return 1.0 - LinearInterpOnArrays(CumulativeOil, AdjPt_XValues, AdjPt_OilCut, False)
    End Function
    ''' <summary>
    ''' Water rate is liquid rate times water cut at the cumulative matching the date.
    ''' </summary>
    Friend Overrides Function WaterRateFromOADate(OADate As Double) As Double
        Dim CumulativeOil As Double = IndexVariableFromForecastOADate(OADate)
        Return LiquidRateFromCumulativeOil(CumulativeOil) * WaterCutFromCumulative(CumulativeOil)
    End Function

    ''' <summary>
    ''' Inverse of CumulativeProdGas. Gas before the first point clamps to the first X and gas at or
    ''' past the last total clamps to the last X. Otherwise the segment's quadratic is inverted for
    ''' the remaining gas.
    ''' </summary>
    Public Function IndexVariableFromCumProdGas(CumProdGas As Double) As Double
        Dim CumProdGasSinceTableStart As Double = CumProdGas - CumProdGasAtTableStart
        Dim indOfLowerBoundingPoint As Integer = IndexOfPtBelowThisCumProdGasSinceTableStart(CumProdGasSinceTableStart)
        Select Case indOfLowerBoundingPoint
            Case Is < 0
                Return AdjPt_XValues(0)
            Case Is = Me.NumberOfAdjustablePoints - 1
                Return AdjPt_XValues(indOfLowerBoundingPoint)
            Case Else
                Dim segmentCorrespondingToThisPosition As TableSegment = Segments(indOfLowerBoundingPoint)
                Dim temp As Double, cumProdGasIntoSegment As Double
                temp = CumProdGasSinceTableStart - AdjPt_CumProdGasFromTableStart(indOfLowerBoundingPoint)
                If temp > 0.0 Then cumProdGasIntoSegment = segmentCorrespondingToThisPosition.CumOilFromCumProdGas(temp) Else cumProdGasIntoSegment = 0.0
                Return AdjPt_XValues(indOfLowerBoundingPoint) + cumProdGasIntoSegment
        End Select
    End Function

    ''' <summary>
    ''' Inverse of OperatingDaysSincePredictionStartFromIndexVariable, clamped the same way at both
    ''' ends. The variable named CumProdGasIntoSegment holds the segment's reference-fluid
    ''' cumulative reached after those operating days.
    ''' </summary>
    Public Overrides Function IndexVariableFromOperatingDaysSincePredStart(OperatingDays As Double) As Double
        Dim OpDaysFromTableStart As Double = OperatingDays - OpDaysAtTableStart
        Dim indOfLowerBoundingPoint As Integer = IndexOfPtBelowThisOpDaysSinceTableStart(OpDaysFromTableStart)
        Select Case indOfLowerBoundingPoint
            Case Is < 0
                Return AdjPt_XValues(0)
            Case Is = Me.NumberOfAdjustablePoints - 1
                Return AdjPt_XValues(indOfLowerBoundingPoint)
            Case Else
                Dim segmentCorrespondingToThisPosition As TableSegment = Segments(indOfLowerBoundingPoint)
                Dim temp As Double, CumProdGasIntoSegment As Double
                temp = OpDaysFromTableStart - AdjPt_OpDaysFromTableStart(indOfLowerBoundingPoint)
                If temp > 0.0 Then CumProdGasIntoSegment = segmentCorrespondingToThisPosition.RefFluidCumulativeFromOperatingDays(temp) Else CumProdGasIntoSegment = 0.0
                Return AdjPt_XValues(indOfLowerBoundingPoint) + CumProdGasIntoSegment
        End Select
    End Function
    ''' <summary>
    ''' Closed-form model of one gap between points, with cumulative N measured from the segment
    ''' start. In the reference-rate law the rate is a0 + a1·N. In the liquid-linear law the oil cut
    ''' is a0 + a1·N and the liquid is a2 + a3·N. PGOR is pgor_a0 + pgor_a1·N.
    ''' </summary>
    Private Class TableSegment
        Private m_SegmentNumber As Integer
        Private m_ParentTable As AdjustableTable
        Private m_RefFluidRateAtStart, m_RefFluidRateAtEnd, m_RefFluidCumOverInterval As Double
        Private m_OilCutAtStart, m_OilCutAtEnd, m_LiquidRateAtStart, m_LiquidRateAtEnd As Double
        ''' <summary>
        ''' alpha = a1·a2 - a0·a3, the partial-fraction constant of the liquid-linear law. The
        ''' reference-rate law sets a2 to 1 and a3 to 0, which makes alpha equal a1.
        ''' </summary>
        Private m_a0, m_a1, m_a2, m_a3, m_alpha, m_TotalOpDays As Double
        Private m_IsLinearInLiquidRate As Boolean
        Private m_pgor_a0 As Double, m_pgor_a1 As Double, m_TotalProdGas As Double
        ''' <summary>
        ''' Negative GORs are raised to zero. The slope is the PGOR change per unit of the segment's
        ''' cumulative, and a zero-length segment gets slope 1. TotalProdGas is the gas over the
        ''' whole segment.
        ''' </summary>
        Public Sub SetUpGasTerms(PGOR_0 As Double, PGOR_1 As Double)
            If PGOR_0 < 0.0 Then PGOR_0 = 0.0
            If PGOR_1 < 0.0 Then PGOR_1 = 0.0
            m_pgor_a0 = PGOR_0
            If m_RefFluidCumOverInterval > 0.0 Then
                m_pgor_a1 = (PGOR_1 - PGOR_0) / RefFluidCumOverInterval
            Else
                m_pgor_a1 = 1.0
            End If
            m_TotalProdGas = Me.CumProdGasFromCumOil(RefFluidCumOverInterval)
        End Sub
        ''' <summary>
        ''' Integral of the linear PGOR over cumulative; e.g. PGOR 100 rising to 200 over 1000 units
        ''' gives slope 0.1 and 1000 × (100 + 50) = 150000.
        ''' </summary>
        Public Function CumProdGasFromCumOil(CumOil As Double) As Double
            Return CumOil * (m_pgor_a0 + 0.5 * m_pgor_a1 * CumOil)
        End Function
        ''' <summary>
        ''' Solves the quadratic of CumProdGasFromCumOil for cumulative; e.g. 150000 with a0 100 and
        ''' a1 0.1 gives (√40000 - 100)/0.1 = 1000. A constant PGOR divides directly, and a zero
        ''' PGOR gives 0.
        ''' </summary>
        Public Function CumOilFromCumProdGas(CumProdGas As Double) As Double
            If m_pgor_a1 = 0.0 Then
                If m_pgor_a0 = 0.0 Then Return 0.0 Else Return CumProdGas / m_pgor_a0
            Else
                Dim temp As Double
                temp = m_pgor_a0 * m_pgor_a0 + 2.0 * m_pgor_a1 * CumProdGas
                CumOilFromCumProdGas = (Math.Sqrt(temp) - m_pgor_a0) / m_pgor_a1
            End If
        End Function
        Public ReadOnly Property TotalOpDays As Double
            Get
                Return m_TotalOpDays
            End Get
        End Property
        Public ReadOnly Property TotalProdGas As Double
            Get
                Return m_TotalProdGas
            End Get
        End Property

        ''' <summary>
        ''' Builds a standalone segment with no parent table and no list entry. The drag handlers
        ''' use such segments for interval arithmetic, and members that read ParentTable need the
        ''' other constructor.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Sets the reference-rate law from a known interval cumulative. A zero interval gets a
        ''' flat rate, and TotalOpDays is computed from the finished coefficients.
        ''' </summary>
        Public Sub SetUpFromCum_LinearInRefFluidRate(CumOverInterval As Double, RefFluidRate0 As Double, RefFluidRate1 As Double)
            m_IsLinearInLiquidRate = False
            Me.m_RefFluidCumOverInterval = CumOverInterval
            Me.m_RefFluidRateAtStart = RefFluidRate0
            Me.m_RefFluidRateAtEnd = RefFluidRate1
            m_a0 = RefFluidRateAtStart
            If CumOverInterval <> 0.0 Then m_a1 = (RefFluidRateAtEnd - RefFluidRateAtStart) / RefFluidCumOverInterval Else m_a1 = 0.0
            m_a2 = 1.0
            m_a3 = 0.0
            m_alpha = m_a1 * m_a2 - m_a0 * m_a3
            Me.m_TotalOpDays = Me.OperatingDaysFromCumulative(Me.RefFluidCumOverInterval)
        End Sub
        ''' <summary>
        ''' Finds the interval cumulative C that takes the given operating days T when liquid and
        ''' cut each vary linearly: C = T(L0·f1 - L1·f0)/ln(L0·f1/(L1·f0)). When the two products
        ''' nearly match, alpha tends to zero and the log's argument to 1, so the reference-rate law
        ''' with the end rates L·f is used.
        ''' </summary>
        Public Sub SetUpFromOpDays_LinearInLiquidRate(OpDaysOverInterval As Double, LiquidRate0 As Double, LiquidRate1 As Double, OilCut0 As Double, OilCut1 As Double)
            Dim RefFluidCum As Double
            If Not IsWithinTolerance(LiquidRate0 * OilCut1, LiquidRate1 * OilCut0, 0.000001) Then
                RefFluidCum = OpDaysOverInterval * (LiquidRate0 * OilCut1 - LiquidRate1 * OilCut0) / Math.Log(LiquidRate0 * OilCut1 / (LiquidRate1 * OilCut0))
                SetUpFromCum_LinearInLiquidRate(RefFluidCum, LiquidRate0, LiquidRate1, OilCut0, OilCut1)
            Else 'avoid problem of log(1)
                SetUpFromOpDays_LinearInRefFluidRate(OpDaysOverInterval, LiquidRate0 * OilCut0, LiquidRate1 * OilCut1)
            End If
        End Sub
        ''' <summary>
        ''' Slopes are per unit of cumulative across the interval. A near-zero alpha switches to the
        ''' reference-rate law with the same end rates, which also clears the liquid-linear flag.
        ''' </summary>
        Public Sub SetUpFromCum_LinearInLiquidRate(CumOverInterval As Double, LiquidRate0 As Double, LiquidRate1 As Double, OilCut0 As Double, OilCut1 As Double)
            m_IsLinearInLiquidRate = True
            m_RefFluidCumOverInterval = CumOverInterval
            m_LiquidRateAtStart = LiquidRate0
            m_LiquidRateAtEnd = LiquidRate1
            m_OilCutAtStart = OilCut0
            m_OilCutAtEnd = OilCut1
            m_RefFluidRateAtStart = LiquidRate0 * OilCut0
            m_RefFluidRateAtEnd = LiquidRate1 * OilCut1
            m_a0 = OilCutAtStart
            m_a1 = (OilCutAtEnd - OilCutAtStart) / RefFluidCumOverInterval
            m_a2 = LiquidRateAtStart
            m_a3 = (LiquidRateAtEnd - LiquidRateAtStart) / RefFluidCumOverInterval
            m_alpha = m_a1 * m_a2 - m_a0 * m_a3
            If IsWithinTolerance(m_alpha, 0.0, 0.000000000001) Then
                m_alpha = 0.0
                SetUpFromCum_LinearInRefFluidRate(CumOverInterval, m_RefFluidRateAtStart, m_RefFluidRateAtEnd)
            Else
                m_TotalOpDays = Me.OperatingDaysFromCumulative(Me.RefFluidCumOverInterval)
            End If
        End Sub
        ''' <summary>
        ''' Interval cumulative for a rate that is linear in cumulative is operating days times the
        ''' logarithmic mean of the end rates; e.g. 100 and 200 over 10 days give 10 × 100/ln 2 ≈
        ''' 1442.7. Equal rates give days times rate.
        ''' </summary>
        Public Sub SetUpFromOpDays_LinearInRefFluidRate(OpDaysOverInterval As Double, RefFluidRate0 As Double, RefFluidRate1 As Double)
            Dim RefFluidCum As Double
            If RefFluidRate0 = RefFluidRate1 Then
                RefFluidCum = OpDaysOverInterval * RefFluidRate0
            Else
                RefFluidCum = OpDaysOverInterval * (RefFluidRate1 - RefFluidRate0) / Math.Log(RefFluidRate1 / RefFluidRate0)
            End If
            SetUpFromCum_LinearInRefFluidRate(RefFluidCum, RefFluidRate0, RefFluidRate1)
        End Sub
        ''' <summary>
        ''' Changes the rate at one end and keeps the interval cumulative fixed. In the production
        ''' liquid-linear law the end oil cuts are kept and that end's liquid becomes rate over cut.
        ''' The gas terms are then rebuilt from the parent's PGOR at this segment's points. The
        ''' parent's point arrays are not updated here.
        ''' </summary>
        Friend Sub SetNewRefFluidRate(NewRefFluidRate As Double, IsStart As Boolean)
            Dim theTable As AdjustableTable = Me.ParentTable
            Dim CumInt As Double = Me.RefFluidCumOverInterval
            If theTable.Parent.NetworkType = NetworkTypeList.ftProduction And theTable.IsLinearInLiquidRate Then
                Dim OilCut0 As Double, OilCut1 As Double, LiquidRate0 As Double, LiquidRate1 As Double
                OilCut0 = Me.OilCutAtStart : OilCut1 = Me.OilCutAtEnd
                If IsStart Then
                    LiquidRate0 = NewRefFluidRate / OilCut0
                    LiquidRate1 = Me.LiquidRateAtEnd
                Else
                    LiquidRate0 = Me.LiquidRateAtStart
                    LiquidRate1 = NewRefFluidRate / OilCut1
                End If
                SetUpFromCum_LinearInLiquidRate(CumInt, LiquidRate0, LiquidRate1, OilCut0, OilCut1)
            Else
                Dim RefFluid_0 As Double, RefFluid_1 As Double
                If IsStart Then
                    RefFluid_0 = NewRefFluidRate
                    RefFluid_1 = Me.RefFluidRateAtEnd
                Else
                    RefFluid_0 = Me.RefFluidRateAtStart
                    RefFluid_1 = NewRefFluidRate
                End If
                SetUpFromCum_LinearInRefFluidRate(CumInt, RefFluid_0, RefFluid_1)
            End If
            SetUpGasTerms(theTable.AdjPt_PGOR(Me.m_SegmentNumber), theTable.AdjPt_PGOR(Me.m_SegmentNumber + 1))
            theTable = Nothing
        End Sub
        ''' <summary>
        ''' Searches by secant for the end rate that makes the segment last the given operating
        ''' days. The search runs between MinimumRateForAdjTable and MaxWORforAdjTable. On success
        ''' the rate is applied and True returned; any exception or non-finite result gives False
        ''' with the segment as it was.
        ''' </summary>
        Friend Function SetRefFluidRateFromOperatingDays(IntervalOpDays As Double, IsSettingRateAtStart As Boolean) As Boolean
            Try
                Dim newrate As Double, myfunction As Utilities.XtoYfunction
                If IsSettingRateAtStart Then
                    myfunction = AddressOf Me.OpDaysForAlternativeRefFluidAtStart
                Else
                    myfunction = AddressOf Me.OpDaysForAlternativeRefFluidAtEnd
                End If
                newrate = FindXsuchThatfxEqualsC_Secant(myfunction, IntervalOpDays, AdjustableTable.MinimumRateForAdjTable, AdjustableTable.MaxWORforAdjTable, 0.000001)
                If Not IsInfinityOrNaN(newrate) Then
                    SetNewRefFluidRate(newrate, IsSettingRateAtStart)
                    Return True
                End If
            Catch ex As Exception
            End Try
            Return False
        End Function
        Private Function OpDaysForAlternativeRefFluidAtEnd(AlternativeRefFluidRateAtEnd As Double) As Double
            'for setting a rate
            'This function just tests which rate at the end of the segment would give the correct number of operating days
            Dim OriginalRate As Double = RefFluidRateAtEnd
            ' The probe changes the end rate, reads the resulting total, and restores the original
            ' rate, so the search leaves no change behind.
            SetNewRefFluidRate(AlternativeRefFluidRateAtEnd, False)
            Dim AltTotalOpDays As Double = Me.TotalOpDays
            SetNewRefFluidRate(OriginalRate, False)
            Return AltTotalOpDays
        End Function
        Private Function OpDaysForAlternativeRefFluidAtStart(AlternativeRefFluidRateAtStart As Double) As Double
            'for setting a rate
            'This function just tests which rate at the beginning of the segment would give the correct number of operating days
            'There are no error checks to keep rate within allowed range
            Dim OriginalRate As Double = RefFluidRateAtStart
            ' Same probe for the start rate. OperatingDaysFromCumulative gives the same total that
            ' the setup stored in TotalOpDays.
            SetNewRefFluidRate(AlternativeRefFluidRateAtStart, True)
            Dim AltTotalOpDays As Double = Me.OperatingDaysFromCumulative(Me.RefFluidCumOverInterval)
            SetNewRefFluidRate(OriginalRate, True)
            Return AltTotalOpDays
        End Function
        ''' <summary>
        ''' Registers the segment in the parent's list and takes its position as its number, so the
        ''' segment joins points n and n+1 and its cumulative is their X gap. The liquid-linear law
        ''' is used only on the production network with the switch set. Gas terms come from the two
        ''' points' PGOR.
        ''' </summary>
        Public Sub New(Parent_Table As AdjustableTable)
            m_ParentTable = Parent_Table
            ParentTable.Segments.Add(Me)
            m_SegmentNumber = ParentTable.Segments.Count - 1
            With ParentTable
                Dim RefFluidCumInTableSegment As Double = .AdjPt_XValues(Me.m_SegmentNumber + 1) - .AdjPt_XValues(Me.m_SegmentNumber)
                If .Parent.NetworkType = NetworkTypeList.ftProduction And .IsLinearInLiquidRate Then
                    Dim LiquidRate_0, LiquidRate_1, OilCutAtStart, OilCutAtEnd As Double
                    LiquidRate_0 = .AdjPt_LiquidRate(Me.m_SegmentNumber) : LiquidRate_1 = .AdjPt_LiquidRate(Me.m_SegmentNumber + 1)
                    OilCutAtStart = .AdjPt_OilCut(Me.m_SegmentNumber) : OilCutAtEnd = .AdjPt_OilCut(m_SegmentNumber + 1)
                    Me.SetUpFromCum_LinearInLiquidRate(RefFluidCumInTableSegment, LiquidRate_0, LiquidRate_1, OilCutAtStart, OilCutAtEnd)
                Else
                    Dim RefFluidRate_0, RefFluidRate_1 As Double
                    RefFluidRate_0 = .AdjPt_RefFluidRate(Me.m_SegmentNumber) : RefFluidRate_1 = .AdjPt_RefFluidRate(Me.m_SegmentNumber + 1)
                    Me.SetUpFromCum_LinearInRefFluidRate(RefFluidCumInTableSegment, RefFluidRate_0, RefFluidRate_1)
                End If
                SetUpGasTerms(.AdjPt_PGOR(Me.m_SegmentNumber), .AdjPt_PGOR(Me.m_SegmentNumber + 1))
            End With
        End Sub
        ''' <summary>
        ''' Integrates dN over the oil rate. In the reference-rate law, t = ln(1 + a1·N/a0)/a1; e.g.
        ''' rates 100 to 200 over 1442.7 units give a1 ≈ 0.0693 and t = ln 2/0.0693 = 10. In the
        ''' liquid-linear law, partial fractions of 1/((a0+a1N)(a2+a3N)) give the log ratio over
        ''' alpha.
        ''' </summary>
        Public Function OperatingDaysFromCumulative(CumRefFluid As Double) As Double
            If CumRefFluid = 0.0 Then
                Return 0.0
            Else
                Dim OperatingDays As Double
                If m_IsLinearInLiquidRate Then 'water cut is linear
                    If m_alpha <> 0.0 Then
                        OperatingDays = Math.Log((1.0 + CumRefFluid * m_a1 / m_a0) / (1.0 + CumRefFluid * m_a3 / m_a2)) / m_alpha
                    Else
                        OperatingDays = (1.0 / m_a0 - 1.0 / (m_a0 + m_a1 * CumRefFluid)) / m_a3
                    End If
                Else 'reference fluid rate is linear
                    If m_a1 <> 0.0 Then
                        OperatingDays = Math.Log(1.0 + m_a1 * CumRefFluid / m_a0) / m_a1
                    Else
                        OperatingDays = CumRefFluid / (m_a0)
                    End If
                End If
                Return OperatingDays
            End If
        End Function
        ''' <summary>
        ''' Inverse of OperatingDaysFromCumulative. In the reference-rate law, N = a0(e^(a1·t) -
        ''' 1)/a1, e.g. 10 days at a0 100 and a1 0.0693 gives about 1442.7. In the liquid-linear
        ''' law, with E = e^(alpha·t), the code's form reduces to N = a0·a2(E - 1)/(a1·a2 -
        ''' a0·a3·E).
        ''' </summary>
        Public Function RefFluidCumulativeFromOperatingDays(OpDays As Double) As Double
            If OpDays = 0.0 Then
                Return 0.0
            Else
                Dim CumRefFluid As Double
                If m_IsLinearInLiquidRate Then
                    If m_alpha <> 0.0 Then
                        CumRefFluid = m_a2 / ((m_alpha / (m_a0 * (Math.Exp(m_alpha * OpDays) - 1.0))) - m_a3)
                    Else
                        CumRefFluid = m_a0 / m_a1 * (1.0 / (1.0 - m_a0 * m_a3 * OpDays) - 1.0)
                    End If
                Else 'reference fluid rate is linear
                    If m_a1 <> 0.0 Then
                        CumRefFluid = (m_a0 * (Math.Exp(m_a1 * OpDays) - 1.0)) / m_a1
                    Else
                        CumRefFluid = OpDays * m_a0
                    End If
                End If
                Return CumRefFluid
            End If
        End Function

        Public ReadOnly Property SegmentNumber As Integer
            Get
                Return m_SegmentNumber
            End Get
        End Property
        Public ReadOnly Property LiquidRateAtStart As Double
            Get
                Return m_LiquidRateAtStart
            End Get
        End Property
        Public ReadOnly Property LiquidRateAtEnd As Double
            Get
                Return m_LiquidRateAtEnd
            End Get
        End Property
        Public ReadOnly Property OilCutAtStart As Double
            Get
                Return m_OilCutAtStart
            End Get
        End Property
        Public ReadOnly Property OilCutAtEnd As Double
            Get
                Return m_OilCutAtEnd
            End Get
        End Property
        Public ReadOnly Property RefFluidRateAtStart As Double
            Get
                Return m_RefFluidRateAtStart
            End Get
        End Property
        Public ReadOnly Property RefFluidRateAtEnd As Double
            Get
                Return m_RefFluidRateAtEnd
            End Get
        End Property
        ''' <summary>
        ''' For a segment built from the table this is the X gap between its two points. For
        ''' standalone segments it comes from the operating days given to a SetUpFromOpDays method.
        ''' </summary>
        Public ReadOnly Property RefFluidCumOverInterval As Double
            Get
                Return m_RefFluidCumOverInterval
            End Get
        End Property
        Public ReadOnly Property ParentTable As AdjustableTable
            Get
                Return m_ParentTable
            End Get
        End Property
    End Class
End Class
