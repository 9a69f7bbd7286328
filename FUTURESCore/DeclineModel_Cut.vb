''' <summary>
''' Oil-cut decline of an oil-water decline model. The curve's X is the cumulative liquid and
''' dQ/dX the oil cut, so the cut falls from its plateau value as cumulative oil (Q) grows towards
''' the technical UR.
''' </summary>
Public Class DeclineModel_Cut
    Inherits DeclineModel

    ''' <summary>Oil cut at the technical UR of a harmonic cut decline.</summary>
    Private Const CUT_FOR_HARMONIC_TECHNICAL_UR As Double = 0.01
    Private m_HydrocarbonCutOnPlateau As Double = 1.0

    Public Sub New(Parent_Oil_Water_DeclineModel As DeclineModel_OilWater)
        MyBase.New(Parent_Oil_Water_DeclineModel)
    End Sub

    ''' <summary>Oil cut on the plateau, kept within 0 to 1.</summary>
    Public Property HydrocarbonCutOnPlateau As Double
        Get
            Return m_HydrocarbonCutOnPlateau
        End Get
        Set(value As Double)
            If Double.IsNaN(value) Or Double.IsInfinity(value) Then Exit Property
            m_HydrocarbonCutOnPlateau = Math.Max(0.0, Math.Min(1.0, value))
            If Equation = DeclineEquation.ftHarmonic AndAlso m_HydrocarbonCutOnPlateau <= CUT_FOR_HARMONIC_TECHNICAL_UR Then m_HydrocarbonCutOnPlateau = CUT_FOR_HARMONIC_TECHNICAL_UR * 1.00001
            OnParametersChanged()
        End Set
    End Property
    Public Overrides Property dQ_dX_OnPlateau As Double
        Get
            Return m_HydrocarbonCutOnPlateau
        End Get
        Set(value As Double)
            HydrocarbonCutOnPlateau = value
        End Set
    End Property
    ''' <summary>The base copies the curve; the cut on the plateau is this model's own.</summary>
    Public Overrides Sub CopyAllValuesFromAnotherModel(ModelToBeCopied As DeclineModel)
        MyBase.CopyAllValuesFromAnotherModel(ModelToBeCopied)
        HydrocarbonCutOnPlateau = DirectCast(ModelToBeCopied, DeclineModel_Cut).HydrocarbonCutOnPlateau
    End Sub
    ''' <summary>Oil cut at the present point on the curve.</summary>
    Public ReadOnly Property HydrocarbonCut As Double
        Get
            Return dQ_dX
        End Get
    End Property

    Public Overrides ReadOnly Property CutOffForTechnicalUR As Double
        Get
            If Equation = DeclineEquation.ftHarmonic Then Return CUT_FOR_HARMONIC_TECHNICAL_UR
            Return 0.0
        End Get
    End Property
    ''' <summary>
    ''' For a well, the cut at which the terminal liquid rate gives the abandonment oil rate.
    ''' </summary>
    Public Overrides Property CutOff As Double
        Get
            If TypeOf ParentModel.ParentAsScenarioEntity Is WellProperties Then
                Dim Liquid As Double = ParentOilWaterDeclineModel.LiquidRate_Terminal
                Dim AbandonmentRate As Double = DirectCast(ParentModel.ParentAsScenarioEntity, WellProperties).TopChoke.AbandonmentOilRate
                If Not (AbandonmentRate > 0.0 And Liquid > 0.0) Then Return 0.0
                Return Math.Min(1.0, AbandonmentRate / Liquid)
            End If
            Return m_CutOff
        End Get
        Set(value As Double)
            If Not value > 0.0 Then value = 0.0
            m_CutOff = Math.Min(1.0, value)
        End Set
    End Property

    Protected Overrides Function GetArray_Measured_dQ_dX() As Double()
        Dim Profile = PrimaryMeasuredProductionProfile
        If Profile Is Nothing OrElse Profile.NoDataFound Then Return Nothing
        Return Profile.OilCut.GetArray(False, 1.0, Double.NaN)
    End Function
    Friend Overrides Function GetArray_MeasuredCumulative() As Double()
        Dim Profile = PrimaryMeasuredProductionProfile
        If Profile Is Nothing OrElse Profile.NoDataFound Then Return Nothing
        Return Profile.Oil.GetCumArray(False)
    End Function

    ''' <summary>Oil cut of the last historical or well-test point before prediction start.</summary>
    Public Overrides Function dQ_dXatPointThatPredictionStartHonours() As Double
        If PredictionStartOption = ParameterSpecification.UserSpecified Then Return Double.NaN
        Dim AsWell As Well = TryCast(ParentModel.ParentMsEntity, Well)
        If AsWell Is Nothing Then Return Double.NaN
        Dim LatestPrior As DatabaseProductionProfile = If(PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest, AsWell.LastWellTestPriorToStart, AsWell.LastHistoricalPriorToStart)
        If LatestPrior Is Nothing OrElse LatestPrior.NoDataFound Then Return Double.NaN
        Dim Liquid As Double = LatestPrior.Liquid.RatePerProductionDay(0)
        If Not Liquid > 0.0 Then Return Double.NaN
        Return Math.Min(1.0, LatestPrior.Oil.RatePerProductionDay(0) / Liquid)
    End Function

#Region "Cumulative liquid and time"
    ''' <summary>Cumulative liquid from the plateau start to the present point.</summary>
    Friend Overrides ReadOnly Property CumulativeLiquidFromStartOfPlateau As Double
        Get
            Return Cumulative_X_FromStartOfPlateau
        End Get
    End Property
    Friend Overrides Sub MoveToPointOnCurves_CumLiqFromPlateauStart(CumulativeLiquidFromPlateauStart As Double)
        MoveToPointOnCurve_CumXfromStartOfPlateau(CumulativeLiquidFromPlateauStart)
    End Sub

    ''' <summary>
    ''' On the plateau the oil rate is plateau cut × initial liquid rate; after it, the parent's
    ''' table of cumulative liquid against operating days gives the liquid produced.
    ''' </summary>
    Public Overrides Sub MoveToPointOnCurves_OpDaysSincePlateauStart(CumulativeOperatingDays As Double)
        With ParentOilWaterDeclineModel
            Dim PlateauOpDays As Double = .OpDaysFromPlateauStartToPlateauEnd
            If CumulativeOperatingDays <= PlateauOpDays Then
                MoveToPointOnCurves_CumHC(CumHydrocarbonAtPlateauStart + CumulativeOperatingDays * m_HydrocarbonCutOnPlateau * .LiquidRate_Initial)
            Else
                Dim PlateauLiquid As Double = (CumHydrocarbonAtPlateauEnd - CumHydrocarbonAtPlateauStart) / m_HydrocarbonCutOnPlateau
                MoveToPointOnCurve_CumXfromStartOfPlateau(PlateauLiquid + .CumLiquidFromOpDaysSincePlateauEnd.f(CumulativeOperatingDays - PlateauOpDays, True, False))
            End If
        End With
    End Sub
    Public Overrides Sub MoveToPointOnCurves_Date(DateOfPoint As Date)
        With ParentOilWaterDeclineModel
            MoveToPointOnCurves_OpDaysSincePlateauStart((DateOfPoint - ParentModel.PredictionStartDate).TotalDays * ParentModel.Uptime + .OpDaysFromPlateauStartToPlateauEnd + .OpDaysFromPlateauEndToPredictionStart)
        End With
    End Sub
#End Region

#Region "Declines"
    ''' <summary>Relative fall of the cut per operating year at the present liquid rate.</summary>
    Public Overrides ReadOnly Property d_Nominal_PerOperatingYear As Double
        Get
            Return 365.25 * d_Nominal * ParentOilWaterDeclineModel.LiquidRate
        End Get
    End Property
    ''' <summary>Fraction by which the cut falls over the next calendar year.</summary>
    Public Overrides ReadOnly Property Deff_PerCalendarYear As Double
        Get
            Dim SavedCum As Double = CumHydrocarbon
            Dim Cut As Double = dQ_dX
            If Cut <= 0 Then Return 0
            With ParentOilWaterDeclineModel
                .MoveToPointOnCurves_OpDaysSincePlateauStart(.CumulativeOperatingDaysFromStartOfPlateau + 365.25 * ParentModel.Uptime)
            End With
            Dim Deff As Double = 1 - dQ_dX / Cut
            ParentOilWaterDeclineModel.MoveToPointOnCurves_CumHC(SavedCum)
            Return Deff
        End Get
    End Property
#End Region

#Region "Setting parameters"
    ''' <summary>
    ''' Fits a curve with no water on its plateau (cut 1) through two points: the plateau end and
    ''' the technical UR are placed so that the curve passes through both cuts.
    ''' </summary>
    Friend Sub Set_ZeroBSWendAndTechURfromTwoPoints(CumOil1 As Double, Cut1 As Double, CumOil2 As Double, Cut2 As Double)
        Dim r1, r2 As Double
        If Equation = DeclineEquation.ftHarmonic Then
            r1 = 1.0 - Math.Log(Cut1) / Math.Log(CutOffForTechnicalUR)
            r2 = 1.0 - Math.Log(Cut2) / Math.Log(CutOffForTechnicalUR)
        Else
            r1 = rc_from_dr_dx(Cut1)
            r2 = rc_from_dr_dx(Cut2)
        End If
        Dim Range As Double = (CumOil2 - CumOil1) / (r1 - r2)
        If Not (Range > 0.0) Or Double.IsInfinity(Range) Then Throw New DeclineCurveParameterClashException("The oil cut must fall as cumulative oil rises")
        m_HydrocarbonCutOnPlateau = 1.0
        TechnicalUR = CumOil1 + r1 * Range
        CumHydrocarbonAtPlateauEnd = TechnicalUR - Range
    End Sub

    ''' <summary>
    ''' Sets the curve from points dragged on a BSW against cumulative oil chart: with a plateau,
    ''' points 0 and 1 are its start and end, 2 the point at the cut-off and 3 sets the curvature.
    ''' </summary>
    Public Sub MovePointsOnBSWCumChart(CumVals() As Double, BSWVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim Cuts(UBound(BSWVals)) As Double
        For i As Integer = 0 To UBound(BSWVals)
            Cuts(i) = Math.Max(0.0, Math.Min(1.0, 1.0 - BSWVals(i)))
        Next
        Dim EndIndex As Integer = If(UsePlateau, 1, 0)
        Try
            If UsePlateau Then CumHydrocarbonAtPlateauStart = CumVals(0)
            CumHydrocarbonAtPlateauEnd = CumVals(EndIndex)
            If PredictionStartOption = ParameterSpecification.UserSpecified Then
                HydrocarbonCutOnPlateau = Cuts(If(IndexOfPointBeingDragged = 0, 0, EndIndex))
                If IndexOfPointBeingDragged = 3 Then
                    Set_bcAndTechURFromTwoPoints(CumVals(3), Cuts(3), TechnicalUR, CutOffForTechnicalUR)
                ElseIf UBound(Cuts) >= 2 Then
                    SetURwithCutOff(CumVals(2), Math.Min(Cuts(2), 0.9999 * m_HydrocarbonCutOnPlateau))
                End If
            Else
                Set_Plateau_dQ_dXandTechURFromTwoPointsIn_Q_and_dQ_dX(CumVals(EndIndex), Cuts(EndIndex), CumHydrocarbonAtPointThatPredictionStartHonours, dQ_dXatPointThatPredictionStartHonours)
            End If
        Catch ex As DeclineCurveParameterClashException
        End Try
    End Sub

    ''' <summary>The same for points dragged on an oil cut against cumulative oil chart.</summary>
    Public Sub MovePointsOnOilCutCumChart(CumVals() As Double, OilCutVals() As Double, IndexOfPointBeingDragged As Integer)
        MovePointsOnBSWCumChart(CumVals, Array.ConvertAll(OilCutVals, Function(Cut) 1.0 - Cut), IndexOfPointBeingDragged)
    End Sub
    ''' <summary>The same for points dragged on a WOR against cumulative oil chart (BSW = WOR / (WOR + 1)).</summary>
    Public Sub MovePointsOnWorCumChart(CumVals() As Double, WorVals() As Double, IndexOfPointBeingDragged As Integer)
        MovePointsOnBSWCumChart(CumVals, Array.ConvertAll(WorVals, Function(Wor) Wor / (Wor + 1.0)), IndexOfPointBeingDragged)
    End Sub

    ''' <summary>
    ''' The same for points dragged on an oil cut against cumulative liquid (from the plateau start) chart.
    ''' </summary>
    Public Sub MovePointsOnOilCutCumLiquidChart(CumLiquidVals() As Double, OilCutVals() As Double, IndexOfPointBeingDragged As Integer)
        Dim CumOil(UBound(CumLiquidVals)), BSW(UBound(CumLiquidVals)) As Double
        Dim SavedCum As Double = CumHydrocarbon
        For i As Integer = 0 To UBound(CumLiquidVals)
            MoveToPointOnCurve_CumXfromStartOfPlateau(CumLiquidVals(i))
            CumOil(i) = CumHydrocarbon
            BSW(i) = 1.0 - OilCutVals(i)
        Next
        MoveToPointOnCurves_CumHC(SavedCum)
        MovePointsOnBSWCumChart(CumOil, BSW, IndexOfPointBeingDragged)
    End Sub
#End Region

    Friend Overrides ReadOnly Property ParameterValuesString As String
        Get
            Dim sb As New System.Text.StringBuilder("------OIL-CUT------")
            Dim IsMetric As Boolean = ParentModel.ParentMsEntity.ParentModel.Units = "Metric"
            Dim Factor As Double = If(IsMetric, ftSTBtoM3, 1.0)
            Dim VolumeUnit As String = If(IsMetric, " MM m³", " MM stb")
            Select Case Equation
                Case DeclineEquation.ftExponential : sb.Append(vbLf & "EXPONENTIAL")
                Case DeclineEquation.ftHarmonic : sb.Append(vbLf & "HARMONIC")
                Case DeclineEquation.ftHyperbolic : sb.Append(vbLf & "HYPERBOLIC - b = " & Math.Round(bh, 3))
                Case Else : sb.Append(vbLf & "C-CURVE - a = " & Math.Round(ac, 3) & vbLf & "b = " & Math.Round(bc, 3))
            End Select
            sb.Append(vbLf & "Oil cut on plateau = " & Math.Round(m_HydrocarbonCutOnPlateau, 4))
            sb.Append(vbLf & "UR = " & Math.Round(Factor * URwithCutOff(CutOff) / 1000000, 4) & VolumeUnit)
            sb.Append(vbLf & "Remaining = " & Math.Round(Factor * Me(CutOff) / 1000000, 4) & VolumeUnit)
            sb.Append(vbLf & "Oil-cut cut-off = " & Math.Round(CutOff, 4))
            sb.Append(vbLf & "R² = " & GetCoefficientOfDetermination.ToString("G4"))
            Return sb.ToString
        End Get
    End Property

End Class
