Imports System.Collections.Specialized
Imports FUTURESUtils_VB6_COMINTEROP

Partial Public Class DatabaseProductionProfile

#Region " Private Members "

	Private m_Dates() As Date 'date @ i
	Public Notes() As String

	Private m_DatesArrayNotStrictlyIncreasing As Boolean

	''' <summary>Will be true if the DatesArray is given its identity at creation by a call to asetDatesArray, and is false if the DatesArray is identified by sharing the DatesArray of the base model in ParentRun.ParentRun. 
	''' This has been introduced now (Feb 2025) to identify models that are separately created for each complocale 
	''' (such as the Mono model that is read as the BaseModel_Anchor for ranking WellsToResume etc - see call to ReadDatabaseInformationIfApplicable for BaseModel_Anchor) </summary>
	Private m_DatesArrayExternallyCreatedAndSoMayBeShared As Boolean

#Region " To be potentially removed in favor of SolutionGas above "
#End Region


	Public CumulativeOperatingDays As Double()
	Private m_UptimeFraction As Double()
	Public ReservoirOrInPressure, OutPressure, LocalReservoirPressure As Double()

	Public ActiveWells, AbandonedWells, FlowingWells, ProducingWells, InjectingWells, ShutInWells As Double()

	Private m_BSW As ProfileRatio
	Private m_OilCut As ProfileRatio
	Private m_WOR As ProfileRatio
	Private m_PGOR As ProfileRatio
	Private m_TGOR As ProfileRatio
	Private m_PGLR As ProfileRatio
	Private m_TGLR As ProfileRatio

	Private m_CGR As ProfileRatio
	Private m_WGR As ProfileRatio
	Private m_RVR As ProfileRatio

	Public ParentRun As DatabaseRun
	Private m_EntityName As String

	Private Const UnknownEntityType As String = "<Unknown>"
	Private m_EntityId As String

	Public Composition As DatabaseCompositionProfile
	Private m_DateTimeReadFromDatabase As Date

	Private m_CumulativesAsXYfnsOfTime, m_CumulativesAsXYfnsOfOil, m_RatesAsXYfnsOfTime, m_CapacitiesAsXYfnsOfTime As SetOfCumulativesOrRatesAsXYFns

	Private m_ParentRunName As String

	Private m_Entity As EntityInModelWithForecastProfile

	Private m_CategoryLookup As Generic.Dictionary(Of String, String)
	Private m_WellInformation_FieldName As String
	Private m_WellInformation_ReservoirName As String
	Private m_WellInformation_NodeName As String
	Private m_WellInformation_ProjectName As String
	Private m_WellInformation_ProjectGroupName As String
	Private m_WellInformation_StartDate As Date

#End Region

#Region " Private Properties to do with Categories and Well Information "

	Public Sub GetCategoryLookupAndOtherWellInformation(ByVal ModelForWellInfo As DatabaseRun)
		' ModelForWellInfo only used as a source for the categories - if Nothing, advise from Run to use (which is originator of WellInformation for all outer runs...)
		' an advantage of this is that the Parent well can be a different well 
		m_CategoryLookup = New Generic.Dictionary(Of String, String)
		' With no ParentRun nothing is read, but m_CategoryLookup is still left as an empty
		' dictionary, so CategoryLookup will not try again.
		If ParentRun Is Nothing = False Then
			' By default the outermost run (ParentRun.ParentRun when it exists) is the one queried
			' for well information.
			If ModelForWellInfo Is Nothing Then
				If ParentRun.ParentRun Is Nothing = False Then
					ModelForWellInfo = ParentRun.ParentRun
				Else
					ModelForWellInfo = ParentRun
				End If
			End If

			'with category names...
			Dim strSQL As String = "SELECT NodeOrGroup FROM WellsFlowingToNodeOrGroup WHERE Run = '" & Replace(ModelForWellInfo.ID, "'", "''") & "' " &
			" AND Well = '" & Replace(EntityName, "'", "''") & "'"
			Dim tbl As DataTable = ParentRun.Database.OpenDataTable(strSQL, Nothing)
			For Each Row As DataRow In tbl.Rows
				Dim NodeOrGroup As String = Row.Item("NodeOrGroup")
				Dim AnswerVariables2 As String = ModelForWellInfo.FindCategorisationName(NodeOrGroup)
				' Only nodes or groups that belong to a categorisation are kept, keyed by
				' categorisation name. Two rows for the same categorisation make Dictionary.Add
				' throw.
				If AnswerVariables2 Is Nothing = False Then
					m_CategoryLookup.Add(AnswerVariables2, NodeOrGroup)
				End If
			Next
			tbl.Dispose()

			'with other well information...
			strSQL = "SELECT * FROM ProfileEntityTypes" &
			" WHERE Run = '" & Replace(ModelForWellInfo.ID, "'", "''") & "' " &
			" AND Entity = '" & Replace(EntityName, "'", "''") & "'"
			tbl = ParentRun.Database.OpenDataTable(strSQL, Nothing)
			' Only the first matching row is used. With no row, the well-information fields keep
			' their earlier values.
			If tbl.Rows.Count > 0 Then
				With tbl.Rows(0)

					'assign to this class (ReservoirName is specifically taken from the EntityInModelWithForecastProfile parent where available - see WellInformation_ReservoirName)...
					m_WellInformation_FieldName = RemoveDBNullsFromString(.Item("ParentField"), "")
					m_WellInformation_ReservoirName = RemoveDBNullsFromString(.Item("ParentReservoir"), "")
					m_WellInformation_NodeName = RemoveDBNullsFromString(.Item("ParentNode"), "")
					m_WellInformation_ProjectName = RemoveDBNullsFromString(.Item("ParentProject"), "")
					m_WellInformation_ProjectGroupName = RemoveDBNullsFromString(.Item("ParentProjectGroup"), "")
					' A null StartDate falls back to the first production or injection date.
					m_WellInformation_StartDate = RemoveDBNullsFromDate(.Item("StartDate"), DateOfFirstProductionOrInjectionData)

				End With
			End If
			tbl.Dispose()
		End If
	End Sub
	''' <summary>
	''' Built lazily on first use from ParentRun's outermost run.
	''' </summary>
	Private ReadOnly Property CategoryLookup() As Generic.Dictionary(Of String, String)
		Get
			If m_CategoryLookup Is Nothing Then GetCategoryLookupAndOtherWellInformation(Nothing)
			Return m_CategoryLookup
		End Get
	End Property
	''' <summary>
	''' Returns the parent-model counterpart of a forecast-run well. Nothing when the entity is not
	''' a Well.
	''' </summary>
	Private ReadOnly Property EntityAsWellInParentModel() As Well
		Get
			If Me.Entity Is Nothing = False AndAlso TypeOf Me.Entity Is Well Then
				Return DirectCast(Me.Entity.MeInParentModel_ForEntityInForecastRun, Well)
			End If
			Return Nothing
		End Get
	End Property
	Private ReadOnly Property EntityAsWell() As Well
		Get
			If Me.Entity Is Nothing = False AndAlso TypeOf Me.Entity Is Well Then
				Return DirectCast(Me.Entity, Well)
			End If
			Return Nothing
		End Get
	End Property
	''' <summary>
	''' The parent-model well's direct or inherited category takes priority. The database lookup is
	''' used only when there is no such well. Returns Nothing when no category is found.
	''' </summary>
	Public Function FindCategoryName(ByVal ForCategorisation As String) As String

		Dim WellInParentModel As Well = EntityAsWellInParentModel
		If WellInParentModel Is Nothing = False Then
			Dim AnswerCategorisation As Categorisation = WellInParentModel.ParentModel.CategorisationFoundFromName(ForCategorisation, False)

			If AnswerCategorisation Is Nothing = False Then

				Dim CatObj As Category = WellInParentModel.GetDirectOrInheritedCategory(AnswerCategorisation)
				If CatObj Is Nothing = False Then Return CatObj.Name

			End If

		Else

			Dim FoundCat As String = Nothing
			If CategoryLookup.TryGetValue(ForCategorisation, FoundCat) = True Then Return FoundCat

		End If

		Return Nothing
	End Function
	Public ReadOnly Property WellInformation_ReservoirName() As String
		Get
			'WHY IS THIS RESERVOIR DIFFERENT TO THE OTHER WELL CLASSIFICATIONS (i.e. Project, Project Group, Node, Field)?
			'The reservoir does not change with the scenario so the parent app obtains the well reservoir as the parent forecast entity reservoir when scenarios are in use, 
			'however the database has the original node from MRM so the two can differ when scenarios are active - this is needed e.g. when taking potentials etc by reservoir.
			Dim WellInParentModel As Well = EntityAsWellInParentModel
			If WellInParentModel Is Nothing = False Then Return WellInParentModel.ParentReservoir.Name
			Return m_WellInformation_ReservoirName
		End Get
	End Property
	Public ReadOnly Property WellInformation_NodeName() As String
		Get
			Dim WellInParentModel As Well = EntityAsWellInParentModel
			' ParentNode is a Node, so its Name is that of a forecast-profile entity.
			If WellInParentModel Is Nothing = False Then Return WellInParentModel.ParentNode.Name
			Return m_WellInformation_NodeName
		End Get
	End Property
	Public ReadOnly Property WellInformation_FieldName() As String
		Get
			Dim WellInParentModel As Well = EntityAsWellInParentModel
			' When a parent-model well exists but has no field, Nothing is returned; the database
			' name is not used as a fallback.
			If WellInParentModel Is Nothing = False Then
				Dim HCFieldObj As HCField = WellInParentModel.ParentHCField
				If HCFieldObj Is Nothing = False Then Return HCFieldObj.Name
			Else
				Return m_WellInformation_FieldName
			End If
			Return Nothing
		End Get
	End Property
	Public ReadOnly Property WellInformation_ProjectName() As String
		Get
			Dim WellInParentModel As Well = EntityAsWellInParentModel
			' Same rule as the field name: a parent-model well without a project gives Nothing.
			If WellInParentModel Is Nothing = False Then
				Dim ProjectObj As Project = WellInParentModel.Project
				If ProjectObj Is Nothing = False Then Return ProjectObj.Name
			Else
				Return m_WellInformation_ProjectName
			End If
			Return Nothing
		End Get
	End Property
	Public ReadOnly Property WellInformation_ProjectGroupName() As String
		Get
			Dim WellInParentModel As Well = EntityAsWellInParentModel
			' Same rule: a parent-model well without a resultant project group gives Nothing.
			If WellInParentModel Is Nothing = False Then
				Dim ProjGroupObj As ProjectGroup = WellInParentModel.ProjectGroupResultant
				If ProjGroupObj Is Nothing = False Then Return ProjGroupObj.Name
			Else
				Return m_WellInformation_ProjectGroupName
			End If
			Return Nothing
		End Get
	End Property
	Public ReadOnly Property WellInformation_StartDate() As Date
		Get
			'take from forecast then database then first production...
			Dim WellInForecastRun As Well = EntityAsWell
			Dim RetVal As Date
			' A forecast-run well with scenario entities takes its forecast TerminationDate as its
			' start date.
			If WellInForecastRun Is Nothing = False AndAlso WellInForecastRun.ScenarioEntities.Count > 0 Then
				RetVal = WellInForecastRun.ForecastProperties.TerminationDate
			Else
				RetVal = m_WellInformation_StartDate
			End If
			' Dates at or before the cutoff, including an unset Date, count as missing and fall
			' back to first production.
			If RetVal <= #1/1/1900# Then RetVal = DateOfFirstProductionOrInjectionData
			Return RetVal
		End Get
	End Property

#End Region


	Friend Sub AddAnotherProfileToMeAtGivenTimeStep(ByVal AnotherProfile As DatabaseProductionProfile, ByVal TimeStep As Integer, Optional ByVal ConstantCoefficient As Double = 1.0)

		' Both profiles must share ParentRun because time steps are matched by index, not by date,
		' so the same index has to mean the same date in each.
		If ParentRun Is AnotherProfile.ParentRun = False Then Throw New ApplicationException("DatabaseProductionProfile.AddingAnotherProfileToMeAtGivenTimeStep currently only works with matching dates. Please contact Support - tel +00 00 0000 0000 or email support@vendor.example. ")

		Dim ii As Integer

		' Indices 0 to 20 cover the 21 fluid arrays held in RateAndCumulativeArrays; the same
		' range is used by the table export and the single-point copy.
		For ii = 0 To 20
			RateAndCumulativeArrays(ii).AddAnotherRcaToMeAtGivenTimeStep(AnotherProfile.RateAndCumulativeArrays(ii), TimeStep, ConstantCoefficient)
		Next

		'in many cases, one well will have two profiles from e.g. Tap then UDM (water injector well), and so we only are adding the well counts (as a full well)
		'   for the first profile for the well (i.e ConstantCoefficient=1) and then subtracting the second profile (ConstantCoefficient=-1) to eliminate the duplicated
		'   well count..


		If TimeStep > 0 Then

			' Well counts are updated in slot TimeStep - 1, so a call with TimeStep 0 adds rates
			' and cumulatives but leaves every well count unchanged.
			ActiveWells(TimeStep - 1) += ConstantCoefficient * AnotherProfile.ActiveWells(TimeStep - 1)
			AbandonedWells(TimeStep - 1) += ConstantCoefficient * AnotherProfile.AbandonedWells(TimeStep - 1)
			FlowingWells(TimeStep - 1) += ConstantCoefficient * AnotherProfile.FlowingWells(TimeStep - 1)
			ProducingWells(TimeStep - 1) += ConstantCoefficient * AnotherProfile.ProducingWells(TimeStep - 1)
			InjectingWells(TimeStep - 1) += ConstantCoefficient * AnotherProfile.InjectingWells(TimeStep - 1)
			ShutInWells(TimeStep - 1) += ConstantCoefficient * AnotherProfile.ShutInWells(TimeStep - 1)

		End If

	End Sub
	Friend Function GetDateLowerIndex(ByVal ForDate As Date) As Integer

		' A negative search result is clamped to 0, so a date before the first date point reads
		' the first point.
		Dim RetVal As Integer = FindIndexLessThanOrEqualToDateToLocateInOrderedArray(DatesArray, ForDate, False)
		If RetVal < 0 Then RetVal = 0
		Return RetVal

	End Function

	''' <summary>
	''' Column order must match the order in which rows are filled below: Name, DatePoint, then for
	''' each flagged fluid its cumulative, its rate and, if specified, its capacity, then the fixed
	''' columns.
	''' </summary>
	Public Function CreateDataTableForProfiles() As DataTable

		Dim ThisData As New DataTable("Profiles")

		Dim NewCol As DataColumn
		NewCol = New DataColumn("Name") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("DatePoint", GetType(Date)) : ThisData.Columns.Add(NewCol)

		Dim ii As Integer

		For ii = 0 To 20
			With RateAndCumulativeArrays(ii)
				' These two conditions must stay identical to the ones used in the row loop, or
				' values shift into the wrong columns.
				If .DatabaseReadWriteFlag Then
					NewCol = New DataColumn(.FluidName, GetType(Double)) : ThisData.Columns.Add(NewCol)
					NewCol = New DataColumn(.FluidName & "RatePerCalendarDay", GetType(Double)) : ThisData.Columns.Add(NewCol)
					If .HasUnspecifiedRateCapacity = False Then
						NewCol = New DataColumn(.FluidName & "RateCapacity", GetType(Double)) : ThisData.Columns.Add(NewCol)
					End If
				End If
			End With
		Next

		NewCol = New DataColumn("CumulativeOperatingDays") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("UptimeFraction") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("LocalReservoirPressure") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("Bhp_Or_ReservoirPressure") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("Thp_Or_P/Z") : ThisData.Columns.Add(NewCol)

		NewCol = New DataColumn("ActiveWells") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("AbandonedWells") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("FlowingWells") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("ProducingWells") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("InjectingWells") : ThisData.Columns.Add(NewCol)
		NewCol = New DataColumn("ShutInWells") : ThisData.Columns.Add(NewCol)

		' One row per date point, from 0 to UpperBound.
		For ii = 0 To UpperBound

			Dim CurrentRow As DataRow = ThisData.NewRow()

			CurrentRow(0) = EntityName
			CurrentRow(1) = Dates(ii)

			' jj starts at 2, after the Name and DatePoint columns.
			Dim jj As Integer = 2
			Dim kk As Integer

			For kk = 0 To 20
				With RateAndCumulativeArrays(kk)
					If .DatabaseReadWriteFlag Then
						CurrentRow(jj) = .Cumulative(ii) : jj += 1
						CurrentRow(jj) = .RatePerCalendarDay(ii) : jj += 1
						If .HasUnspecifiedRateCapacity = False Then
							CurrentRow(jj) = .RateCapacity(ii) : jj += 1
						End If
					End If
				End With
			Next

			CurrentRow(jj) = CumulativeOperatingDays(ii) : jj += 1
			CurrentRow(jj) = UptimeFraction(ii) : jj += 1
			CurrentRow(jj) = LocalReservoirPressure(ii) : jj += 1
			CurrentRow(jj) = ReservoirOrInPressure(ii) : jj += 1
			CurrentRow(jj) = OutPressure(ii) : jj += 1

			CurrentRow(jj) = ActiveWells(ii) : jj += 1
			CurrentRow(jj) = AbandonedWells(ii) : jj += 1
			CurrentRow(jj) = FlowingWells(ii) : jj += 1
			CurrentRow(jj) = ProducingWells(ii) : jj += 1
			CurrentRow(jj) = InjectingWells(ii) : jj += 1
			CurrentRow(jj) = ShutInWells(ii)

			ThisData.Rows.Add(CurrentRow)

		Next

		Return ThisData

	End Function

	Public Sub ReadLastDatePointBeforeGivenDate(ByVal ParentProductionProfile As DatabaseProductionProfile, ByVal GivenDate As Date, ByVal StrictlyBefore As Boolean)
		'25/10/06 perform this task to reduce complexity of Incremental SchNetwork models (will have zero rates / volumes / wells for prior time for later ISNs) by reading the last date point before given date, so that model will mostly only run with data for the most-applicable ISN scenario

		ReDimArrays(0, False)
		RatesCalculatedFromCumulatives = False
		m_NoDataFound = False

		Dim Index As Integer

		If ParentProductionProfile Is Nothing OrElse ParentProductionProfile.NoDataFound Then
			m_NoDataFound = True

		Else

			'22/05/10 using new Index fn apparently replacing the one implemented some years ago...
			Index = FindIndexLessThanOrEqualToDateToLocateInOrderedArray(ParentProductionProfile.DatesArray, GivenDate, StrictlyBefore)

			'23/03/10 should check entity data not zero and also should keep checking till we find some data
			'23/03/10  - also check earlier data and deal with multiple data discontinuity (i.e., with multiple IAMs) - should never exist long prior to start date...

			With ParentProductionProfile

				' Steps back past points where liquid, total gas, injection gas and injection
				' water are all within 1e-6 of zero, so the copied point is the last one with real
				' activity. A negative Index from the search skips the loop and means no data.
				While Index >= 0 AndAlso IsWithinTolerance(.Liquid(Index), 0.0R, 0.000001) AndAlso IsWithinTolerance(.TotalGas(Index), 0.0R, 0.000001) AndAlso
				 IsWithinTolerance(.InjectionGas(Index), 0.0R, 0.000001) AndAlso
				 IsWithinTolerance(.InjectionWater(Index), 0.0R, 0.000001)
					Index -= 1
				End While

				If Index < 0 Then m_NoDataFound = True

			End With

		End If

		If m_NoDataFound Then

			' With no data the first date is left later than the last date, so any range test
			' between them finds nothing.
			m_DateOfFirstProductionOrInjectionData = Date.MaxValue
			m_DateOfLastProductionOrInjectionData = Date.MinValue

		Else
			With ParentProductionProfile

				' Only these values are copied; anything not assigned here keeps what ReDimArrays
				' left.
				Dates(0) = .Dates(Index)

				Dim ii As Integer

				UptimeFraction(0) = .UptimeFraction(Index)

				For ii = 0 To 20
					RateAndCumulativeArrays(ii).Cumulative(0) = .RateAndCumulativeArrays(ii).Cumulative(Index)
					RateAndCumulativeArrays(ii).RatePerCalendarDay(0) = .RateAndCumulativeArrays(ii).RatePerCalendarDay(Index)
					RateAndCumulativeArrays(ii).RateCapacity(0) = .RateAndCumulativeArrays(ii).RateCapacity(Index)
				Next

				OutPressure(0) = .OutPressure(Index)
				ReservoirOrInPressure(0) = .ReservoirOrInPressure(Index)

				ActiveWells(0) = .ActiveWells(Index)
				AbandonedWells(0) = .AbandonedWells(Index)
				FlowingWells(0) = .FlowingWells(Index)
				ProducingWells(0) = .ProducingWells(Index)
				InjectingWells(0) = .InjectingWells(Index)
				ShutInWells(0) = .ShutInWells(Index)

			End With

		End If

	End Sub

	Public ReadOnly Property DateOfFirstProductionOrInjectionData() As Date
		Get
			Return m_DateOfFirstProductionOrInjectionData
		End Get
	End Property
	Public ReadOnly Property DateOfLastProductionOrInjectionData() As Date
		Get
			Return m_DateOfLastProductionOrInjectionData
		End Get
	End Property

	''' <summary>
	''' Default property, so profile(i) returns this rate. Per-production-day rates are used, so
	''' uptime does not reduce the potential.
	''' </summary>
	Default Public ReadOnly Property ReferenceFluidPotentialRate(ByVal TimeIndex As Integer) As Double
		Get
			'7/10/09 to have BOE of gas (no uptime conversion)...
			Return FluidSet(Of Object).ReferenceFluidQuantityFromOilGasAndInjectionQuantities(Oil.RatePerProductionDay(TimeIndex), ProdGas.RatePerProductionDay(TimeIndex), _
			InjectionGas.RatePerProductionDay(TimeIndex), InjectionWater.RatePerProductionDay(TimeIndex), BoePerKscfProdGas)
		End Get
	End Property
	Public ReadOnly Property ReferenceFluidPotentialRateAtDate(ByVal DatePoint As Date) As Double
		Get
			'22/07/12 new
			Dim TimeIndex As Integer = GetDateLowerIndex(DatePoint)
			Return ReferenceFluidPotentialRate(TimeIndex)
		End Get
	End Property
	Public ReadOnly Property CumulativesShowActivityInPeriod(ByVal StartTimeIndex As Integer) As Boolean
		Get
			' Absolute changes are summed so that a rise in one fluid and a fall in another cannot
			' cancel out. StartTimeIndex + 1 must not exceed UpperBound.
			Return IsWithinTolerance(Math.Abs(Oil.Cumulative(StartTimeIndex + 1) - Oil.Cumulative(StartTimeIndex)) + Math.Abs(ProdGas.Cumulative(StartTimeIndex + 1) - ProdGas.Cumulative(StartTimeIndex)) + _
			  Math.Abs(InjectionGas.Cumulative(StartTimeIndex + 1) - InjectionGas.Cumulative(StartTimeIndex)) + Math.Abs(InjectionWater.Cumulative(StartTimeIndex + 1) - InjectionWater.Cumulative(StartTimeIndex)), 0.0, 0.000001) = False
		End Get
	End Property
	Public ReadOnly Property ReferenceFluidActualBetweenDates(ByVal StartDate As Date, ByVal EndDate As Date) As Double
		Get

			'26/06/14 new fn erstwhile VB6, but never ported to VB.NET previously

			Dim ActualOil, ActualProdGas, ActualInjGas, ActualInjWater As Double

			'22/07/12, following 03/04/12
			If RatesCalculatedFromCumulatives Then
				' The cumulative functions are evaluated against OLE Automation day numbers, so
				' both ends are converted first. The end value minus the start value gives the
				' volume between the dates.
				Dim dblOADateOfStartDate As Double = StartDate.ToOADate
				Dim dblOADateOfEndDate As Double = EndDate.ToOADate

				ActualOil = CumulativesAsXYfnsOfTime.Oil.f(dblOADateOfEndDate, False, True, Double.NaN) - CumulativesAsXYfnsOfTime.Oil.f(dblOADateOfStartDate, False, True, Double.NaN)
				ActualProdGas = CumulativesAsXYfnsOfTime.ProducedGas.f(dblOADateOfEndDate, False, True, Double.NaN) - CumulativesAsXYfnsOfTime.ProducedGas.f(dblOADateOfStartDate, False, True, Double.NaN)
				ActualInjGas = CumulativesAsXYfnsOfTime.InjectionGas.f(dblOADateOfEndDate, False, True, Double.NaN) - CumulativesAsXYfnsOfTime.InjectionGas.f(dblOADateOfStartDate, False, True, Double.NaN)
				ActualInjWater = CumulativesAsXYfnsOfTime.InjectionWater.f(dblOADateOfEndDate, False, True, Double.NaN) - CumulativesAsXYfnsOfTime.InjectionWater.f(dblOADateOfStartDate, False, True, Double.NaN)
			Else
				'23/06/14 was VB6 code - ensured this fn gave the same answer (within roundoff) for CumulativesAsXYfnsOfTime as for arrays RatesCalculatedFromCumulatives = False
				Dim dblNumDays As Double
				' TotalDays keeps fractions of a day. For example, 1 March to 31 March is 30 days,
				' and an average of 100 per calendar day gives 3000. An EndDate before StartDate
				' makes the result negative.
				dblNumDays = (EndDate - StartDate).TotalDays

				ActualOil = Oil.AverageCalDayRateInDateRange(StartDate, EndDate, False) * dblNumDays
				ActualProdGas = ProdGas.AverageCalDayRateInDateRange(StartDate, EndDate, False) * dblNumDays
				ActualInjGas = InjectionGas.AverageCalDayRateInDateRange(StartDate, EndDate, False) * dblNumDays
				ActualInjWater = InjectionWater.AverageCalDayRateInDateRange(StartDate, EndDate, False) * dblNumDays
			End If

			Return FluidSet(Of Object).ReferenceFluidQuantityFromOilGasAndInjectionQuantities(ActualOil, ActualProdGas, ActualInjGas, _
			 ActualInjWater, BoePerKscfProdGas)
		End Get
	End Property
	Private Function ReferenceFluidActualInPeriod_FromCumulatives(ByVal StartTimeIndex As Integer) As Double
		Return FluidSet(Of Object).ReferenceFluidQuantityFromOilGasAndInjectionQuantities(Oil.Cumulative(StartTimeIndex + 1) - Oil.Cumulative(StartTimeIndex), _
		 ProdGas.Cumulative(StartTimeIndex + 1) - ProdGas.Cumulative(StartTimeIndex), InjectionGas.Cumulative(StartTimeIndex + 1) - InjectionGas.Cumulative(StartTimeIndex), _
		 InjectionWater.Cumulative(StartTimeIndex + 1) - InjectionWater.Cumulative(StartTimeIndex), BoePerKscfProdGas)
	End Function
	Private Function ReferenceFluidActualInPeriod_FromRates(ByVal StartTimeIndex As Integer) As Double
		'When summing the production over each time step, we want the number of days defined by the difference in start and end dates and not derived
		'from the calendar days
		Dim deltaDays As Double = (Dates(StartTimeIndex + 1) - Dates(StartTimeIndex)).TotalDays
		Return deltaDays * FluidSet(Of Object).ReferenceFluidQuantityFromOilGasAndInjectionQuantities(Oil.RatePerCalendarDay(StartTimeIndex), ProdGas.RatePerCalendarDay(StartTimeIndex), _
		 InjectionGas.RatePerCalendarDay(StartTimeIndex), InjectionWater.RatePerCalendarDay(StartTimeIndex), BoePerKscfProdGas)
	End Function
	Public ReadOnly Property ReferenceFluidActualInPeriod(ByVal StartTimeIndex As Integer) As Double
		Get
			' Both branches give the volume from StartTimeIndex to StartTimeIndex + 1, so
			' StartTimeIndex must be below UpperBound. Cumulative differences are used when the
			' rates were themselves derived from cumulatives.
			If RatesCalculatedFromCumulatives Then
				Return ReferenceFluidActualInPeriod_FromCumulatives(StartTimeIndex)
			Else
				Return ReferenceFluidActualInPeriod_FromRates(StartTimeIndex)
			End If
		End Get
	End Property

#Region " Profile Ratio "
	Public ReadOnly Property BSW As ProfileRatio
		Get
			Return m_BSW
		End Get
	End Property
	Public ReadOnly Property OilCut As ProfileRatio
		Get
			Return m_OilCut
		End Get
	End Property
	Public ReadOnly Property WOR As ProfileRatio
		Get
			Return m_WOR
		End Get
	End Property
	Public ReadOnly Property PGOR As ProfileRatio
		Get
			Return m_PGOR
		End Get
	End Property
	Public ReadOnly Property TGOR As ProfileRatio
		Get
			Return m_TGOR
		End Get
	End Property
	Public ReadOnly Property PGLR As ProfileRatio
		Get
			Return m_PGLR
		End Get
	End Property
	Public ReadOnly Property TGLR As ProfileRatio
		Get
			Return m_TGLR
		End Get
	End Property

	Public ReadOnly Property CGR As ProfileRatio
		Get
			Return m_CGR
		End Get
	End Property
	Public ReadOnly Property WGR As ProfileRatio
		Get
			Return m_WGR
		End Get
	End Property
	Public ReadOnly Property RVR As ProfileRatio
		Get
			Return m_RVR
		End Get
	End Property

#End Region

	Public Property Entity() As EntityInModelWithForecastProfile
		Get
			Return m_Entity
		End Get
		Set(ByVal Value As EntityInModelWithForecastProfile)
			m_Entity = Value
			' The user-defined fluid's conversion factor follows the entity's parent model.
			' Setting an entity without a parent model leaves the factor unchanged.
			If m_Entity Is Nothing = False AndAlso m_Entity.ParentModel Is Nothing = False Then
				UserDefinedFluid.SetFieldToMetricFactor(m_Entity.ParentModel.UdfFieldToMetricFactor)
			End If
		End Set
	End Property

End Class
