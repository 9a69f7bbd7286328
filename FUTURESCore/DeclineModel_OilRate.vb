''' <summary>
''' Oil-rate decline model that takes its measured oil rate and cumulative data from its parent's
''' primary measured production profile. It converts between cumulative oil and cumulative liquid
''' counted from plateau start, using the parent oil-water model's liquid calculation type.
''' MoveToPointOnCurves_CumLiqFromPlateauStart inverts CumulativeLiquidFromStartOfPlateau: it turns
''' a liquid amount back into a cumulative-hydrocarbon position. It then passes that position to
''' MoveToPointOnCurves_CumHC, or hands the remainder to the cut model.
''' </summary>
Public Class DeclineModel_OilRate
	Inherits DeclineModel_Rate
	Public Sub New(Parent_Oil_Water_DeclineModel As DeclineModel_OilWater)
		MyBase.New(Parent_Oil_Water_DeclineModel)
	End Sub

	Protected Overrides Function GetArray_Measured_dQ_dX() As Double()
		Dim ProductionProfile = MyBase.PrimaryMeasuredProductionProfile
		' Returns Nothing when there is no profile or it has no data, so callers must handle a
		' null array.
		If ProductionProfile Is Nothing OrElse ProductionProfile.NoDataFound Then Return Nothing
		Return ProductionProfile.Oil.GetArray_RatePerProductionDay(False)
	End Function

	Friend Overrides Function GetArray_MeasuredCumulative() As Double()
		Dim ProductionProfile = MyBase.PrimaryMeasuredProductionProfile
		If ProductionProfile Is Nothing OrElse ProductionProfile.NoDataFound Then Return Nothing
		' Returns Nothing under the same no-data rule as the rate array.
		Return ProductionProfile.Oil.GetCumArray(False)
	End Function
#Region "Cumulative Oil - from plateau start"

	Friend Overrides ReadOnly Property CumulativeLiquidFromStartOfPlateau As Double
		Get
			If Me.ParentOilWaterDeclineModel.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then
				Dim CutModel = Me.ParentOilWaterDeclineModel.CutModel
				Dim CumLiquidDuringPlateau As Double
				Dim CumHC_AtEndOfPlateau = CutModel.CumHydrocarbonAtPlateauStart
				' Within the cut model's plateau, liquid equals the oil produced since this
				' model's plateau start divided by the cut model's plateau slope.
				If Me.CumHydrocarbon <= CumHC_AtEndOfPlateau Then
					CumLiquidDuringPlateau = (Me.CumHydrocarbon - Me.CumHydrocarbonAtPlateauStart) / CutModel.dQ_dX_OnPlateau
				Else
					CumLiquidDuringPlateau = (CumHC_AtEndOfPlateau - Me.CumHydrocarbonAtPlateauStart) / CutModel.dQ_dX_OnPlateau
					' Past that point, the cut model reports its own cumulative liquid, which is
					' added to the plateau portion.
					Dim CumLiquidInRateDecline = CutModel.CumulativeLiquidFromStartOfPlateau
					Return CumLiquidDuringPlateau + CumLiquidInRateDecline
				End If
				Return CumLiquidDuringPlateau
			ElseIf Me.ParentOilWaterDeclineModel.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend Then
				' Plateau liquid scales plateau oil by the ratio of the initial liquid rate to
				' Me(False).
				Dim CumLiquidDuringPlateau = Me.CumHydrocarbon_AmountDuringPlateau * Me.ParentOilWaterDeclineModel.LiquidRate_Initial / Me(False)
				' After the plateau, the trapezoid rule is applied: oil produced times the mean of
				' the current and initial liquid rates.
				Dim CumLiquidAfterPlateau = 0.5 * Me.CumHydrocarton_AmountAfterPlateau * (Me.ParentOilWaterDeclineModel.LiquidRate + Me.ParentOilWaterDeclineModel.LiquidRate_Initial)
				Return CumLiquidDuringPlateau + CumLiquidAfterPlateau
			Else
				Throw New NotImplementedException("Unexpected type of decline liquid calculation. Please contact Evvezo - tel 555-0100 or email future@support.example. ")
			End If
		End Get
	End Property
	Friend Overrides Sub MoveToPointOnCurves_CumLiqFromPlateauStart(ValueOfCumulativeLiquidFromPlateauStart As Double)
		If Me.ParentOilWaterDeclineModel.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then
			Dim CutModel = Me.ParentOilWaterDeclineModel.CutModel
			Dim CumLiquidDuringPlateau = (CutModel.CumHydrocarbonAtPlateauStart - Me.CumHydrocarbonAtPlateauStart) / CutModel.dQ_dX_OnPlateau
			' Liquid beyond the cut model's plateau amount is delegated to the cut model, minus
			' the plateau portion.
			If ValueOfCumulativeLiquidFromPlateauStart > CumLiquidDuringPlateau Then
				Me.ParentOilWaterDeclineModel.CutModel.MoveToPointOnCurves_CumLiqFromPlateauStart(ValueOfCumulativeLiquidFromPlateauStart - CumLiquidDuringPlateau)
				Exit Sub
			Else
				Dim DeltaOilDuringPlateau = ValueOfCumulativeLiquidFromPlateauStart * CutModel.dQ_dX_OnPlateau
				Me.MoveToPointOnCurves_CumHC(DeltaOilDuringPlateau + Me.CumHydrocarbonAtPlateauStart)
				Exit Sub
			End If
		Else
			Dim CumLiquidDuringPlateau = (Me.CumHydrocarbonAtPlateauEnd - Me.CumHydrocarbonAtPlateauStart) * Me.ParentOilWaterDeclineModel.LiquidRate_Initial / Me(False)
			If ValueOfCumulativeLiquidFromPlateauStart <= CumLiquidDuringPlateau Then
				Dim DeltaOilDuringPlateau = ValueOfCumulativeLiquidFromPlateauStart * Me(False) / Me.ParentOilWaterDeclineModel.LiquidRate_Initial
				Me.MoveToPointOnCurves_CumHC(DeltaOilDuringPlateau + Me.CumHydrocarbonAtPlateauStart)
				Exit Sub
			Else
				Dim CumLiquidAfterPlateau = ValueOfCumulativeLiquidFromPlateauStart - CumLiquidDuringPlateau
				With Me.ParentOilWaterDeclineModel
					' This is the quadratic coefficient a in a·t² + LiquidRate_Initial·t − liquid
					' = 0, where t is the oil produced after the plateau end.
					Dim LiquidTrend = 0.5 * (.LiquidRate_Terminal - .LiquidRate_Initial) / (Me.TechnicalUR - Me.CumHydrocarbonAtPlateauEnd)
					Dim LiquidRate_Initial = .LiquidRate_Initial
					Dim c = -CumLiquidAfterPlateau
					' Example: initial rate 100, a = 0.5, liquid 300 gives t = (−100 + √10600) / 1
					' ≈ 2.956.
					Dim t = (-LiquidRate_Initial + Math.Sqrt(LiquidRate_Initial * LiquidRate_Initial - 4 * LiquidTrend * c)) / (2 * LiquidTrend)
					Call Me.MoveToPointOnCurves_CumHC(t + Me.CumHydrocarbonAtPlateauEnd)
				End With
			End If
		End If
	End Sub


#End Region

End Class
