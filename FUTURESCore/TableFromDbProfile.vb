Imports System.Runtime.InteropServices
Imports FUTURES.ApplicationInterface

''' <summary>
''' A table production model whose table comes from a stored database run and entity, joined to
''' historical production through a pair of join cumulatives.
''' </summary>
Public Class TableFromDbProfile
	Inherits TableModel

	''' <summary>
	''' This set is indexed by the table's index variable; the one below is indexed by OADate.
	''' </summary>
	Private m_AsCumXYfns As SetOfCumulativesOrRatesAsXYFns
	Private m_AsCumXYfnsOfOADate As SetOfCumulativesOrRatesAsXYFns

	' local variables
	Private m_EntityName As String = ""
	Private m_RunID As String = ""

	'this variable records whether the table has any data...
	Private m_NoDataAvailable As TriState = TriState.UseDefault

	''' <summary>
	''' 0 means no read is in progress and 1 means a read is running. This is an Integer rather than
	''' a Boolean because Interlocked.Exchange works on it directly.
	''' </summary>
	Private m_IsReadingFromDatabase As Integer = 0

	''' <summary>
	''' These are used only when the join option is not a standard join.
	''' </summary>
	Private m_JoinTableCumulative As Double
	Private m_JoinHistoricalCumulative As Double

	Private m_CachedStartValue As Double = Double.NaN

	Private m_JoinOption As TableJoinOptions = TableJoinOptions.StandardJoin

	Public Sub New(ByVal ParentModel As ProductionModel)
		MyBase.New(ParentModel)
	End Sub

	''' <summary>
	''' FromPreviousSchema marks a record saved in the earlier layout. Reading such a record
	''' converts it to one of the other options.
	''' </summary>
	Public Enum TableJoinOptions
		<System.ComponentModel.Description("Standard Join")>
		StandardJoin
		<System.ComponentModel.Description("Specify join points")>
		SpecifyPoints
		FromPreviousSchema
	End Enum

	Public Overrides ReadOnly Property IsAdjustable As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property NoDataAvailable As Boolean
		Get
			If NotProperlySpecified Then
				Return True
			Else
				' The first call to NoDataAvailable triggers the database read.
				If m_NoDataAvailable = TriState.UseDefault Then
					ReadTableProductionModelFromDatabase()
				End If

				If m_NoDataAvailable = TriState.True Then Return True Else Return False
			End If
		End Get
	End Property

	Public ReadOnly Property Run() As DatabaseRun
		Get
			Return Me.Parent.ParentMsEntity.ParentModel.Database.DatabaseRunFromId(Me.m_RunID)
		End Get
	End Property

	Public Property RunID As String
		Get
			Return Me.m_RunID
		End Get
		Set(ByVal NewID As String)
			NewID = Trim(NewID)
			If Me.m_RunID <> NewID Then
				Me.m_RunID = NewID
				' Changing the run drops the cached sets, so the next access reads the new run.
				' Trimming means that names which differ only in surrounding spaces count as the
				' same run.
				DeleteContentsStoredInRAMandSet_m_NoDataAvailableToUnknown()
			End If
		End Set
	End Property

	Public Overrides ReadOnly Property NotProperlySpecified As Boolean
		Get
			'returns true if the run or entity name is not properly specified
			If Not (Me.m_AsCumXYfns Is Nothing) Then Return False 'if it is specified as a set of xyfns, don't need a run and entity
			If Trim(Me.m_RunID) = "" Or Trim(Me.m_EntityName) = "" Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

	Public Sub SpecifyRunFromLongName(ByVal LongNameOfRun As String)
		LongNameOfRun = Trim(LongNameOfRun)
		' A run that cannot be found, or cannot be used for a production table, clears the run ID.
		If Me.Run Is Nothing OrElse Me.Run.LongName <> LongNameOfRun Then
			Dim NewRun As DatabaseRun = Me.Parent.ParentMsEntity.ParentModel.Database.DatabaseRunFromLongName(LongNameOfRun)
			If Not (NewRun Is Nothing) AndAlso NewRun.CanBeUsedForProductionTable Then
				Me.RunID = NewRun.ID
			Else
				Me.RunID = ""
			End If
		End If
	End Sub


	Private Sub DeleteContentsStoredInRAMandSet_m_NoDataAvailableToUnknown()
		m_AsCumXYfns = Nothing
		m_AsCumXYfnsOfOADate = Nothing
		m_NoDataAvailable = TriState.UseDefault
	End Sub

	Protected ReadOnly Property AsCumXYfns() As SetOfCumulativesOrRatesAsXYFns
		Get
			' The table is read again whenever the cached set was built for a different index
			' variable.
			If Me.m_AsCumXYfns Is Nothing OrElse Me.m_AsCumXYfns.IndexVariable <> IndexVariable Then ReadTableProductionModelFromDatabase()

			Return Me.m_AsCumXYfns
		End Get
	End Property

	Protected ReadOnly Property AsCumXYfnsOfOADate() As SetOfCumulativesOrRatesAsXYFns
		Get
			If Me.m_AsCumXYfnsOfOADate Is Nothing Then CreateCumsAsXYfnsOfOADate()

			Return Me.m_AsCumXYfnsOfOADate
		End Get
	End Property


	Public Property JoinTableCumulative() As Double
		Get
			' A standard join ties the first index value in the table to the historical cumulative
			' on the table's first date, so the stored join values are ignored.
			If Me.JoinOption = TableJoinOptions.StandardJoin Then
				If Not NoDataAvailable Then Return AsCumXYfns.OADate.xLowerbound Else Return 0
			Else
				Return Me.m_JoinTableCumulative
			End If
		End Get
		Set(ByVal NewVal As Double)
			Me.m_JoinTableCumulative = NewVal
		End Set
	End Property

	Public Property JoinHistoricalCumulative As Double
		Get
			' Both cumulatives are 0 when there is no data, which leaves StartValue equal to the
			' historical cumulative at prediction start.
			If Me.JoinOption = TableJoinOptions.StandardJoin Then
				Dim TableDate As Double
				If Not NoDataAvailable Then
					TableDate = Me.AsCumXYfns.OADate.yInputData(0)
					Return GetHistCumAtDate(TableDate)
				Else : Return 0
				End If
			Else
				Return Me.m_JoinHistoricalCumulative
			End If
		End Get
		Set(ByVal NewVal As Double)
			Me.m_JoinHistoricalCumulative = NewVal
		End Set
	End Property

	Public Property JoinTableDate() As Date
		Get
			If Not (AsCumXYfns Is Nothing) Then

				' FromOADate throws on NaN, and a NaN fails both comparisons. The explicit IsNaN
				' test therefore sends it to the 1900 floor instead.
				Dim OADateDbl As Double = AsCumXYfns.OADate.f(JoinTableCumulative, True, True, Double.NaN)

				If OADateDbl < #1/1/1900#.ToOADate() _
					Or Double.IsNaN(OADateDbl) Then
					Return #1/1/1900#
				ElseIf OADateDbl > Date.MaxValue.ToOADate Then
					Return Date.MaxValue
				Else : Return Date.FromOADate(OADateDbl)
				End If
			Else
				Return #1/1/1900#
			End If
		End Get
		Set(ByVal NewDate As Date)
			' Has no effect unless join points are specified; under a standard join the getter
			' derives the value from the table.
			If Not (AsCumXYfns Is Nothing) AndAlso JoinOption = TableJoinOptions.SpecifyPoints Then
				Me.JoinTableCumulative = AsCumXYfns.OADate.invF(NewDate.ToOADate, True, True)
			End If
		End Set
	End Property


	Public Property JoinHistDate() As Date
		Get
			Return GetHistDateFromCum(Me.JoinHistoricalCumulative)
		End Get
		Set(ByVal value As Date)
			Me.JoinHistoricalCumulative = GetHistCumAtDate(value)
		End Set
	End Property

	Public Function GetHistDateFromCum(cumVal As Double) As Date
		' With a date index the cumulative already is the date, so no lookup is needed.
		If IndexVariable = TableIndexVariables.ftOADate Then
			Return Date.FromOADate(cumVal)
		End If

		Dim P As DatabaseProductionProfile = Me.Parent.ParentMsEntity.HistoricalProductionProfile

		Dim OADateDbl As Double

		' Without historical cumulatives over time, only two answers are possible: the model start
		' for cumulatives at or beyond the prediction-start value, and 1900 for smaller ones.
		If Not P.CumulativesAsXYfnsOfTime Is Nothing Then
			Select Case IndexVariable
				Case TableIndexVariables.ftInjectionWater
					OADateDbl = P.CumulativesAsXYfnsOfTime.InjectionWater.invF(cumVal, True, True)
				Case TableIndexVariables.ftInjectionGas
					OADateDbl = P.CumulativesAsXYfnsOfTime.InjectionGas.invF(cumVal, True, True)
				Case TableIndexVariables.ftProdGas
					OADateDbl = P.CumulativesAsXYfnsOfTime.ProducedGas.invF(cumVal, True, True)
				Case TableIndexVariables.ftOil
					OADateDbl = P.CumulativesAsXYfnsOfTime.Oil.invF(cumVal, True, True)
				Case TableIndexVariables.ftOperatingDays
					OADateDbl = P.CumulativesAsXYfnsOfTime.OperatingDays.invF(cumVal, True, True)
				Case Else
					Throw New FUTUREException(Me.Parent.ParentMsEntity.Name & " - unexpected table index variable. Please contact Evvezo Ltd on +44 0000 000000")
			End Select

			Return Date.FromOADate(OADateDbl)
		Else
			'if the cumulative is greater than the cumulative value at predstart then return the scenario start date
			'otherwise return the earliest date.
			If cumVal >= GetHistCumAtPredStart() Then
				Return Me.Parent.ParentMsEntity.ParentModel.StartDate
			Else : Return #1/1/1900#
			End If

		End If
	End Function

	Public Function GetHistCumAtDate(ByVal dateNeeded As Date) As Double
		Return GetHistCumAtDate(dateNeeded.ToOADate)
	End Function

	Public Function GetHistCumAtDate(ByVal OADateNeeded As Double) As Double

		If Me.IndexVariable = TableIndexVariables.ftOADate Then
			Return OADateNeeded
		End If

		Dim P As DatabaseProductionProfile = Me.Parent.ParentMsEntity.HistoricalProductionProfile

		Dim Cum As Double

		If Not P.CumulativesAsXYfnsOfTime Is Nothing Then
			Select Case Me.IndexVariable
				Case TableIndexVariables.ftInjectionWater
					Cum = P.CumulativesAsXYfnsOfTime.InjectionWater.f(OADateNeeded, True, True, Double.NaN)
				Case TableIndexVariables.ftInjectionGas
					Cum = P.CumulativesAsXYfnsOfTime.InjectionGas.f(OADateNeeded, True, True, Double.NaN)
				Case TableIndexVariables.ftProdGas
					Cum = P.CumulativesAsXYfnsOfTime.ProducedGas.f(OADateNeeded, True, True, Double.NaN)
				Case TableIndexVariables.ftOil
					Cum = P.CumulativesAsXYfnsOfTime.Oil.f(OADateNeeded, True, True, Double.NaN)
				Case TableIndexVariables.ftOperatingDays
					Cum = P.CumulativesAsXYfnsOfTime.OperatingDays.f(OADateNeeded, True, True, Double.NaN)
				Case Else
					Throw New FUTUREException(Me.Parent.ParentMsEntity.Name & " - unexpected table index variable. Please contact Evvezo Ltd on +44 0000 000000")
			End Select

		Else
			' The same fallback in reverse: dates from the model start onwards map to the
			' prediction-start cumulative, and earlier dates map to 0.
			If OADateNeeded >= Me.Parent.ParentMsEntity.ParentModel.StartDate.ToOADate Then
				Cum = GetHistCumAtPredStart()
			Else
				'assume that the cumulative started at zero...
				Cum = 0
			End If
		End If

		Return Cum

	End Function


	Public Function GetHistCumAtPredStart() As Double

		Select Case Me.IndexVariable
			Case TableIndexVariables.ftInjectionWater
				Return Me.Parent.ParentAsSource.CumWaterInjAtPredStart
			Case TableIndexVariables.ftInjectionGas
				Return Me.Parent.ParentAsSource.CumGasInjAtPredStart
			Case TableIndexVariables.ftProdGas
				Return Me.Parent.ParentAsSource.CumProdGasAtPredStart
			Case TableIndexVariables.ftOil
				Return Me.Parent.ParentAsSource.CumOilAtPredStart
			Case TableIndexVariables.ftOADate
				Return Me.Parent.ParentMsEntity.ParentModel.StartDate.ToOADate()
			Case TableIndexVariables.ftOperatingDays
				Return Me.Parent.ParentMsEntity.ResultsProfile.CumulativeOperatingDays(0)
			Case Else
				Throw New FUTUREException(Me.Parent.ParentMsEntity.Name & " - unexpected table index variable. Please contact Evvezo Ltd on +44 0000 000000")
		End Select
	End Function

	''' <summary>
	''' Gets the value of the index variable at the start of the forecast.
	''' </summary>
	Public Overrides ReadOnly Property StartValue() As Double
		Get
			Try
				Dim CumValAfterSubtractingTableJoinCum As Double
				If NoDataAvailable Then Return 0
				' Moves the historical cumulative at prediction start into table terms. For
				' example, a historical cumulative of 1200 at prediction start, a historical join
				' of 1000 and a table join of 50 give a start value of 250 on the table's index
				' variable.
				CumValAfterSubtractingTableJoinCum = GetHistCumAtPredStart() - Me.JoinHistoricalCumulative + Me.JoinTableCumulative
				' A start value below the first index value in the table is raised to that first
				' value, so the forecast never starts before the table does.
				If Not AsCumXYfns Is Nothing AndAlso CumValAfterSubtractingTableJoinCum < AsCumXYfns.OADate.xLowerbound Then
					CumValAfterSubtractingTableJoinCum = AsCumXYfns.OADate.xLowerbound
				End If
				Return CumValAfterSubtractingTableJoinCum
			Catch ex As System.Exception
				' Any failure is logged and the start value becomes 0. This lets the callers
				' below, which all use StartValue, carry on instead of stopping.
				Utilities.ErrorsFromCoreApp(False, ex, "", Nothing)
				Return 0.0
			End Try

		End Get
	End Property

	Public Property JoinOption As TableJoinOptions
		Get
			Return Me.m_JoinOption
		End Get
		Set(value As TableJoinOptions)
			Me.m_JoinOption = value
		End Set
	End Property


	Public Sub ReadTableProductionModelFromDatabase()

		' A missing run or entity is recorded as no data, so later calls return at once.
		If Me.NotProperlySpecified Then Me.m_NoDataAvailable = TriState.True

		If Me.m_NoDataAvailable = TriState.True Then Return

		'now try assigning values from other models
		If TypeOf Parent.ParentMsEntity.ParentModel Is ForecastRun Then
			'if data finds a match for this table in another model, then just assign the key variables - don't read the production profile

			Dim Scenario As Scenario
			Dim ContainingMsEntity As EntityInModel = Me.Parent.ParentMsEntity
			Dim MatchingEntity As IProductionSource
			Dim Model As ProductionModel

			If TypeOf ContainingMsEntity Is Well Then
				Dim ScenarioName As String = DirectCast(ContainingMsEntity, Well).ScenarioNameUsedInForecast
				Scenario = CType(ContainingMsEntity.ParentModel, ForecastRun).ParentModel.ScenarioFoundFromName(ScenarioName)
			Else
				Scenario = CType(ContainingMsEntity.ParentModel, ForecastRun).ParentScenario
			End If
			If Scenario Is Nothing Then Throw New FUTUREException("Unable to find Scenario from which to read production table. ")

			If TypeOf Parent.ParentAsScenarioEntity Is WellProperties Then
				MatchingEntity = Scenario.WellPropertiesFoundFromName(Parent.ParentAsScenarioEntity.Name)
			Else
				MatchingEntity = Scenario.ReservoirPropsFoundFromName(Parent.ParentAsScenarioEntity.Name)
			End If


			If Not MatchingEntity Is Nothing Then
				Model = MatchingEntity.ProductionModel
				If Not Model.Table.NoDataAvailable Then
					' Only the index-based set is taken here; the date-based set is built later on
					' demand.
					Me.m_AsCumXYfns = Model.TableFromProfile.AsCumXYfns
					Me.m_NoDataAvailable = TriState.False
					Exit Sub
				End If
			End If
		End If

		'Now check whether we are already reading from database. If so, wait until the other thread
		'has finished and then allow this one to move on to read the revised data
		If Threading.Interlocked.Exchange(m_IsReadingFromDatabase, 1) <> 0 Then
			Dim sw As New Stopwatch()
			sw.Start()
			Do
				Threading.Thread.Sleep(100)  'wait for 100 milliseconds
				'if we've waited too long (more than the standard timeout duration) throw an error...
				If sw.ElapsedMilliseconds > FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut Then
					' The flag is cleared before throwing, so a later call can start its own read
					' instead of also waiting out the timeout.
					Me.m_IsReadingFromDatabase = 0
					Throw New FUTUREException("Unexpectedly timed out when waiting for another thread to read a table production model from the database. Please contact Evvezo - tel +44 0000 000000 or email support@vendor.example. ")
				End If
			Loop While Me.m_IsReadingFromDatabase <> 0

		Else

			' Every way out of this block resets the flag to 0, including the exception path,
			' which rethrows after the reset. Any new exit added here must also reset it, or every
			' later caller will wait until the timeout.
			Try
				'check we have specified a valid run
				Dim Run As DatabaseRun = Me.Parent.ParentMsEntity.ParentModel.Database.DatabaseRunFromId(Me.RunID, False)
				' An unknown run is recorded as no data, so NoDataAvailable does not try the read
				' again.
				If Run Is Nothing Then
					Me.m_NoDataAvailable = TriState.True
					Me.m_IsReadingFromDatabase = 0
					Exit Sub
				End If

				Dim Profile As DatabaseProductionProfile = Run.GetProductionProfile(Me.EntityName)
				Me.SetUpTableModel(Profile)

				Me.m_IsReadingFromDatabase = 0

			Catch e As System.Exception
				Me.m_IsReadingFromDatabase = 0
				Throw
			End Try

		End If

	End Sub

	Friend Sub SetUpTableModel(ByVal FromProductionProfile As DatabaseProductionProfile)
		If Not FromProductionProfile.NoDataFound Then
			' For oil, the profile's ready-made oil-indexed set is used. Any other index variable
			' gets a new set built for it.
			If Me.IndexVariable = TableIndexVariables.ftOil Then
				Me.m_AsCumXYfns = FromProductionProfile.CumulativesAsXYfnsOfOil
			Else
				Me.m_AsCumXYfns = New SetOfCumulativesOrRatesAsXYFns
				Me.m_AsCumXYfns.IndexVariable = Me.IndexVariable
				Me.m_AsCumXYfns.Populate(FromProductionProfile)
			End If
			' The date-based set comes from the same profile, which avoids reading it again later.
			Me.m_AsCumXYfnsOfOADate = FromProductionProfile.CumulativesAsXYfnsOfTime 'for convenience
			Me.m_NoDataAvailable = TriState.False
		Else
			Me.m_AsCumXYfns = Nothing
			Me.m_AsCumXYfnsOfOADate = Nothing
			Me.m_NoDataAvailable = TriState.True
		End If
	End Sub

	Public Sub CreateCumsAsXYfnsOfOADate()

		Dim P As DatabaseProductionProfile

		If Not Me.NoDataAvailable Then
			' Outside a forecast run, or when no match is found, the profile is read from this
			' table's own run. If that profile has no data, the field stays Nothing.
			If TypeOf Parent.ParentMsEntity.ParentModel Is ForecastRun Then
				'if data finds a match for this table in another model, then just assign the key variables - don't read the production profile
				Dim scen As Scenario = DirectCast(Me.Parent.ParentMsEntity.ParentModel, ForecastRun).ParentScenario
				If Not scen Is Nothing Then
					Dim MatchingEntity As IProductionSource
					If TypeOf Me.Parent.ParentMsEntity Is Reservoir Then
						MatchingEntity = scen.ParentModel.ReservoirFoundFromName(Me.Parent.ParentMsEntity.Name, False)(scen)
					Else
						MatchingEntity = scen.ParentModel.WellSegmentFoundFromName(Me.Parent.ParentMsEntity.Name, True)(scen)
					End If
					If Not MatchingEntity Is Nothing Then
						Dim Model As ProductionModel = MatchingEntity.ProductionModel
						Me.m_AsCumXYfnsOfOADate = Model.TableFromProfile.AsCumXYfnsOfOADate
						Exit Sub
					End If
				End If
			End If

			' A profile with no data leaves the field Nothing, so the getter tries again on its
			' next call.
			P = Me.Run.GetProductionProfile(Me.EntityName)

			If Not P.NoDataFound Then
				Me.m_AsCumXYfnsOfOADate = P.CumulativesAsXYfnsOfTime
			End If

		End If

	End Sub

	Public Property EntityName() As String
		Get
			Return Me.m_EntityName
		End Get
		Set(ByVal NewVal As String)
			NewVal = Trim(NewVal)
			If NewVal <> Me.m_EntityName Then
				'if this is different from the existing then delete the contents of the production profile, if they exist
				DeleteContentsStoredInRAMandSet_m_NoDataAvailableToUnknown()
				Me.m_EntityName = NewVal
			End If
		End Set
	End Property

	''' <summary>
	''' The getter for AsCumXYfnsOfOADate rebuilds these on demand, so freeing them only costs a
	''' later rebuild.
	''' </summary>
	Public Sub DisposeOfCumsAsXYfnsOfOADate()
		'dispose of the structures to save memory
		Me.m_AsCumXYfnsOfOADate = Nothing
	End Sub

	Friend Overrides Sub Delete()
		Me.m_AsCumXYfns = Nothing
		Me.m_AsCumXYfnsOfOADate = Nothing
		MyBase.Delete()
	End Sub

	Public Overrides ReadOnly Property IndexVariableLowerBound As Double
		Get
			'The lower bound of the index variable can vary with time because of the shifting

			If Not Me.AsCumXYfns Is Nothing Then
				' Index bounds are taken from the operating days function.
				Return Me.AsCumXYfns.OperatingDays.xLowerbound
			Else
				Return Double.NaN
			End If


		End Get
	End Property


	Public Overrides ReadOnly Property IndexVariableUpperBound As Double
		Get
			Return AsCumXYfns.OperatingDays.xUpperBound
		End Get
	End Property

	Public Overrides Function InjGasRateFromInjGasCumulative(CumulativeInjectionGas As Double) As Double
		Dim CumAsIndex As Double

		If Me.NoDataAvailable Then
			InjGasRateFromInjGasCumulative = 0
		ElseIf IndexVariable = TableIndexVariables.ftInjectionGas Then
			' When the index variable is this cumulative itself, the rate per operating day is the
			' inverse of d(operating days)/d(cumulative). For example, 0.002 days per unit gives a
			' rate of 500 units per day.
			InjGasRateFromInjGasCumulative = 1.0 / Me.AsCumXYfns.OperatingDays.dF(CumulativeInjectionGas - ForecastShift_CumulativeInjectionGas, False, True)
		Else
			CumAsIndex = Me.AsCumXYfns.InjectionGas.invF(CumulativeInjectionGas - ForecastShift_CumulativeInjectionGas, True, True)
			' Chain rule: the cumulative's derivative divided by the operating days' derivative,
			' both taken with respect to the same index value, gives the rate per operating day.
			InjGasRateFromInjGasCumulative = Me.AsCumXYfns.InjectionGas.dF(CumAsIndex, False, True) / Me.AsCumXYfns.OperatingDays.dF(CumAsIndex, False, True)
		End If
	End Function

	Friend Overrides Function InjWaterRateFromInjWaterCumulative(CumulativeInjectionWater As Double) As Double
		Dim CumAsIndex As Double

		If Me.NoDataAvailable Then
			InjWaterRateFromInjWaterCumulative = 0
		ElseIf IndexVariable = TableIndexVariables.ftInjectionWater Then
			InjWaterRateFromInjWaterCumulative = 1.0 / Me.AsCumXYfns.OperatingDays.dF(CumulativeInjectionWater - ForecastShift_CumulativeInjectionWater, False, True)
		Else
			CumAsIndex = Me.AsCumXYfns.InjectionWater.invF(CumulativeInjectionWater - ForecastShift_CumulativeInjectionWater, True, True)
			InjWaterRateFromInjWaterCumulative = Me.AsCumXYfns.InjectionWater.dF(CumAsIndex, False, True) / Me.AsCumXYfns.OperatingDays.dF(CumAsIndex, False, True)
		End If
	End Function

	Friend Overrides Function OilRateFromOilCumulative(CumulativeOil As Double) As Double
		Dim CumAsIndex As Double
		If Me.NoDataAvailable Then
			OilRateFromOilCumulative = 0
		ElseIf IndexVariable = TableIndexVariables.ftOil Then
			OilRateFromOilCumulative = 1.0 / Me.AsCumXYfns.OperatingDays.dF(CumulativeOil - ForecastShift_CumulativeOil, False, True)
		Else
			CumAsIndex = Me.AsCumXYfns.Oil.invF(CumulativeOil - ForecastShift_CumulativeOil, True, True)
			OilRateFromOilCumulative = Me.AsCumXYfns.Oil.dF(CumAsIndex, False, True) / Me.AsCumXYfns.OperatingDays.dF(CumAsIndex, False, True)
		End If
	End Function

	Friend Function OperatingDaysFromCumulativeOil(CumulativeOil As Double) As Double
		If Me.NoDataAvailable Then
			OperatingDaysFromCumulativeOil = 0
		Else
			Dim CumAsIndex As Double = Me.AsCumXYfns.Oil.invF(CumulativeOil - ForecastShift_CumulativeOil, False, True)
			OperatingDaysFromCumulativeOil = Me.AsCumXYfns.OperatingDays.f(CumAsIndex, False, True, Double.NaN)
		End If
	End Function

	Friend Function OperatingDaysFromCumulativeInjectionWater(CumulativeInjectionWater As Double) As Double
		If Me.NoDataAvailable Then
			OperatingDaysFromCumulativeInjectionWater = 0
		Else
			Dim CumAsIndex As Double = Me.AsCumXYfns.InjectionWater.invF(CumulativeInjectionWater - ForecastShift_CumulativeInjectionWater, False, True)
			OperatingDaysFromCumulativeInjectionWater = Me.AsCumXYfns.OperatingDays.f(CumAsIndex, False, True, Double.NaN)
		End If
	End Function
	Friend Function OperatingDaysFromCumulativeInjectionGas(CumulativeInjectionGas As Double) As Double
		If Me.NoDataAvailable Then
			OperatingDaysFromCumulativeInjectionGas = 0
		Else
			Dim CumAsIndex As Double = Me.AsCumXYfns.InjectionGas.invF(CumulativeInjectionGas - ForecastShift_CumulativeInjectionGas, False, True)
			OperatingDaysFromCumulativeInjectionGas = Me.AsCumXYfns.OperatingDays.f(CumAsIndex, False, True, Double.NaN)
		End If
	End Function

	Friend Overrides Function LiquidRateFromCumulativeOil(ByVal CumulativeOil As Double) As Double
		Dim CumAsIndex, Liquid As Double

		If Me.NoDataAvailable Then
			LiquidRateFromCumulativeOil = 0
		Else
			If IndexVariable = TableIndexVariables.ftOil Then
				CumAsIndex = CumulativeOil - Me.ForecastShift_CumulativeOil
			Else
				CumAsIndex = Me.AsCumXYfns.Oil.invF(CumulativeOil - Me.ForecastShift_CumulativeOil, True, True)
			End If
			Liquid = Me.AsCumXYfns.Oil.dF(CumAsIndex, False, True) + Me.AsCumXYfns.Water.dF(CumAsIndex, False, True)

			LiquidRateFromCumulativeOil = Liquid / Me.AsCumXYfns.OperatingDays.dF(CumAsIndex, False, True)
		End If
	End Function

	Public Overrides Function ProdGasRateFromProdGasCumulative(CumulativeProdGas As Double) As Double
		Dim CumAsIndex As Double
		If Me.NoDataAvailable Then
			ProdGasRateFromProdGasCumulative = 0
		ElseIf IndexVariable = TableIndexVariables.ftProdGas Then
			ProdGasRateFromProdGasCumulative = 1.0 / Me.AsCumXYfns.OperatingDays.dF(CumulativeProdGas - ForecastShift_CumulativeProdGas, False, True)
		Else
			CumAsIndex = Me.AsCumXYfns.ProducedGas.invF(CumulativeProdGas - ForecastShift_CumulativeProdGas, True, True)
			ProdGasRateFromProdGasCumulative = Me.AsCumXYfns.ProducedGas.dF(CumAsIndex, False, True) / Me.AsCumXYfns.OperatingDays.dF(CumAsIndex, False, True)
		End If

	End Function

	Public Overrides Sub CopySettingsTo(ByVal AnotherTableModel As TableModel)
		Dim OtherTable As TableFromDbProfile = AnotherTableModel
		With OtherTable
			'Copy the run into the other table's database if it is in a different database and is not there yet
			If Me.Parent.ParentMsEntity.ParentModel.Database.Address <> .Parent.ParentMsEntity.ParentModel.Database.Address _
                    And Not Me.NoDataAvailable Then
				If .Parent.ParentMsEntity.ParentModel.Database.DatabaseRunFromId(Me.RunID) Is Nothing Then
					Me.Run.CreateCopy(.Parent.ParentMsEntity.ParentModel.Database.HeadFolder)
					.Parent.ParentMsEntity.ParentModel.Database.PauseUntilBackgroundTransactionsExecuted("Copying production table data")
				End If
			End If

			' Run and entity come first, then the index variable, which clears the target's cached
			' set. Under a standard join, the join values copied here are the ones derived from
			' this table.
			.RunID = Me.RunID
			.EntityName = Me.EntityName
			.SetIndexVariable(Me.IndexVariable)
			.JoinOption = Me.JoinOption
			.JoinTableCumulative = Me.JoinTableCumulative
			.JoinHistoricalCumulative = Me.JoinHistoricalCumulative
			.HonourShutInPeriods = Me.HonourShutInPeriods
		End With

	End Sub

	'This function provides an offset in days between the current forecast and the original 'base' case profile saved in the database.
	'Note that the OADate of a case is that when the schedule returns zero rate. It may be that when producing, the rate still occurs for
	'some time before the zero rate. Accordingly, the calculation of this forecast shift is based upon comparing the zero rate date which
	'may be 'artificially' earlier than the first rate date. Thus it may be that the forecast which is defined before the original table's
	'OADate has zero schedule rates. Thus this function uses the zero rate dates in computing a shift.

	Public ReadOnly Property ForecastShift_Days_AtPredStart() As Double
		Get
			Dim TerminationDate As Date
			Dim StartDate As Date
			Dim ContainingScenarioEntity As EntityInScenario = Me.Parent.ParentAsScenarioEntity

			StartDate = ContainingScenarioEntity.ModelEntity.ParentModel.StartDate

			If TypeOf ContainingScenarioEntity Is WellProperties Then
				TerminationDate = CType(ContainingScenarioEntity, WellProperties).TerminationDate
				' For wells, the table starts at the later of the model start and the termination
				' date.
				If TerminationDate > StartDate Then StartDate = TerminationDate
			End If

			' The result is the number of days to add to a table date to get a forecast date. For
			' example, a start date of 40000 and a table date of 39000 at the start value give a
			' shift of 1000 days.
			Return StartDate.ToOADate - AsCumXYfns.OADate.f(Me.StartValue, True, True, Double.NaN)

		End Get
	End Property

	'Functions which give the difference between cumulatives calculated in a forecast and those in the
	'original profile table at the start of predictions. This can be used for switching between 'absolute' and
	'table-based' cumulatives when reading and writing data.
	'When producing, which is the 'true' cumulative injection is the sum of the table cumulative and the injection cumulative from startup. To
	'convert from the cumulative from startup (absolute) to the table cumulative total (table based) then apply the ForecastShift_CumulativeInjectionWater.
	'When predicting, the time shift is also taken into account by using the StartValue rather than the pred start time.

	Public ReadOnly Property ForecastShift_CumulativeInjectionWater() As Double
		Get
			If Me.AsCumXYfns Is Nothing OrElse Me.Parent Is Nothing Then
				Return 0
			Else
				' The difference between the source's cumulative at prediction start and the
				' table's cumulative at the start value. For example, 1200 minus 300 gives 900, so
				' a forecast cumulative equals the table cumulative plus 900. The methods below
				' subtract this to get back to table values.
				Return Me.Parent.ParentAsSource.CumWaterInjAtPredStart - Me.AsCumXYfns.InjectionWater.f(Me.StartValue, True, True, Double.NaN)
			End If
		End Get
	End Property

	Public ReadOnly Property ForecastShift_CumulativeInjectionGas() As Double
		Get
			If Me.AsCumXYfns Is Nothing OrElse Me.Parent Is Nothing Then
				Return 0
			Else
				Return Me.Parent.ParentAsSource.CumGasInjAtPredStart - Me.AsCumXYfns.InjectionGas.f(Me.StartValue, True, True, Double.NaN)
			End If
		End Get
	End Property

	Public ReadOnly Property ForecastShift_CumulativeOil() As Double
		Get
			If Me.AsCumXYfns Is Nothing OrElse Me.Parent Is Nothing Then
				Return 0
			Else
				Return Me.Parent.ParentAsSource.CumOilAtPredStart - Me.AsCumXYfns.Oil.f(Me.StartValue, True, True, Double.NaN)
			End If
		End Get
	End Property

	Public ReadOnly Property ForecastShift_CumulativeOpDays() As Double
		Get
			If Me.AsCumXYfns Is Nothing OrElse Me.Parent Is Nothing Then
				Return 0
			Else
				Return Me.Parent.ParentAsSource.CumOpDaysAtPredStart - Me.AsCumXYfns.OperatingDays.f(Me.StartValue, True, True, Double.NaN)
			End If
		End Get
	End Property

	Public ReadOnly Property ForecastShift_CumulativeLiquid() As Double
		Get
			' Liquid is treated as oil plus water at prediction start.
			Return Me.Parent.ParentAsSource.CumOilAtPredStart + Me.Parent.ParentAsSource.CumWaterAtPredStart - Me.AsCumXYfns.Liquid.f(Me.StartValue, True, True, Double.NaN)
		End Get
	End Property

	Public ReadOnly Property ForecastShift_CumulativeProdGas() As Double
		Get
			Dim ProdGasAtIndexVal As Double = Me.AsCumXYfns.ProducedGas.f(Me.StartValue, True, True, Double.NaN)
			Return Me.Parent.ParentAsSource.CumProdGasAtPredStart - ProdGasAtIndexVal
		End Get
	End Property

	Friend Function IndexVariableFromTableDate(ByVal TableDate As Date) As Double
		If Me.NoDataAvailable Then
			IndexVariableFromTableDate = Double.NaN
			Exit Function
		End If

		Dim TableDateDbl As Double = TableDate.ToOADate
		Dim Idx4Date As Double

		With Me.AsCumXYfns.OADate
			' Dates before the first or after the last tabulated date (N_input is the last valid
			' position) take the entry at that end instead of being inverted.
			If TableDateDbl < .yInputData(0) Then
				Idx4Date = .xInputData(0)
			ElseIf TableDateDbl > .yInputData(.N_input) Then
				Idx4Date = .xInputData(.N_input)
			Else
				Idx4Date = Me.AsCumXYfns.OADate.invF(TableDateDbl, False, False) 'see if the forecast date corresponds to a date in the database table
			End If
		End With

		Dim xUpperbound As Double = Me.AsCumXYfns.OADate.xUpperBound
		Dim xLowerbound As Double = Me.AsCumXYfns.OADate.xLowerbound

		' Results past either bound by no more than the 0.001 tolerance are snapped onto the
		' bound. Anything further out becomes NaN, which callers read as outside the table.
		If Idx4Date > xUpperbound Then
			If Utilities.IsWithinTolerance(Idx4Date, xUpperbound, 0.001) Then
				Idx4Date = xUpperbound
			Else
				Idx4Date = Double.NaN
			End If
		ElseIf Idx4Date < xLowerbound Then
			If Utilities.IsWithinTolerance(Idx4Date, xLowerbound, 0.001) Then
				Idx4Date = xLowerbound
			Else
				Idx4Date = Double.NaN
			End If
		End If

		IndexVariableFromTableDate = Idx4Date


	End Function

	Public Overrides Function IndexVariableFromOperatingDaysSincePredStart(ByVal OperatingDaysSincePredStart As Double) As Double

		'we want the index variable value corresponding to the original operating days value.
		'To find this, we 'undo' the shift in operating days effected by the JoinTableCumulative in StartValue....

		If Me.NoDataAvailable Then
			Return Double.NaN
		End If

		' The table's operating days at the start value plus the days elapsed since prediction
		' start give the table operating days for the forecast date.
		Dim OpDays4ForecastDate As Double = Me.AsCumXYfns.OperatingDays.f(Me.StartValue, False, False, Double.NaN) + OperatingDaysSincePredStart

		Dim IdxForForecastDate As Double

		With Me.AsCumXYfns.OperatingDays
			If OpDays4ForecastDate < .yInputData(0) Then
				IdxForForecastDate = .xInputData(0)
			ElseIf OpDays4ForecastDate > .yInputData(.N_input) Then
				IdxForForecastDate = .xInputData(.N_input)
			Else
				IdxForForecastDate = Me.AsCumXYfns.OperatingDays.invF(OpDays4ForecastDate, False, False)
			End If
		End With

		'check if the value corresponding to the forecast date is outside the bounds of the table model and if so ..
		Dim xUpperbound As Double = Me.AsCumXYfns.OperatingDays.xUpperBound
		Dim xLowerbound As Double = Me.AsCumXYfns.OperatingDays.xLowerbound


		If IdxForForecastDate > Me.AsCumXYfns.OperatingDays.xUpperBound Then
			If Utilities.IsWithinTolerance(IdxForForecastDate, xUpperbound, 0.001) Then
				IdxForForecastDate = xUpperbound
			Else
				IdxForForecastDate = Double.NaN
			End If
		ElseIf IdxForForecastDate < xLowerbound Then
			If Utilities.IsWithinTolerance(IdxForForecastDate, xLowerbound, 0.001) Then
				IdxForForecastDate = xLowerbound
			Else
				IdxForForecastDate = Double.NaN
			End If
		End If

		Return IdxForForecastDate
	End Function


	Public Overrides ReadOnly Property CumInjGasLowerBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				With Me.AsCumXYfns.InjectionGas
					Return .f(.xLowerbound, False, False, Double.NaN) + ForecastShift_CumulativeInjectionGas
				End With
			Else
				Return Me.Parent.ParentAsSource.CumGasInjAtPredStart
			End If
		End Get
	End Property

	Public Overrides ReadOnly Property CumInjGasUpperBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				With Me.AsCumXYfns.InjectionGas
					Return .f(.xUpperBound, False, False, Double.NaN) + ForecastShift_CumulativeInjectionGas
				End With
			Else
				Return Me.Parent.ParentAsSource.CumGasInjAtPredStart
			End If
		End Get
	End Property

	Public Overrides ReadOnly Property CumInjWaterLowerBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				With Me.AsCumXYfns.InjectionWater
					Return .f(.xLowerbound, False, False, Double.NaN) + ForecastShift_CumulativeInjectionWater
				End With
			Else
				Return Me.Parent.ParentAsSource.CumWaterInjAtPredStart
			End If
		End Get
	End Property

	Public Overrides ReadOnly Property CumInjWaterUpperBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				With Me.AsCumXYfns.InjectionWater
					Return .f(.xUpperBound, False, False, Double.NaN) + ForecastShift_CumulativeInjectionWater
				End With
			Else
				Return Me.Parent.ParentAsSource.CumWaterInjAtPredStart
			End If
		End Get
	End Property


	Public Overrides ReadOnly Property CumLiquidLowerBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				Return Me.AsCumXYfns.Liquid.f(Me.AsCumXYfns.Liquid.xLowerbound, False, False, Double.NaN) + Me.ForecastShift_CumulativeLiquid
			Else
				' With no data, the lower and upper bounds are equal, so the allowed range is a
				' single point.
				Return Me.Parent.ParentAsSource.CumOilAtPredStart + Me.Parent.ParentAsSource.CumWaterAtPredStart
			End If
		End Get
	End Property

	Public Overrides ReadOnly Property CumLiquidUpperBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				Return Me.AsCumXYfns.Liquid.f(Me.AsCumXYfns.Liquid.xUpperBound, False, False, Double.NaN) + Me.ForecastShift_CumulativeLiquid
			Else
				Return Me.Parent.ParentAsSource.CumOilAtPredStart + Me.Parent.ParentAsSource.CumWaterAtPredStart
			End If
		End Get
	End Property

	Public Overrides ReadOnly Property CumProdGasLowerBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				' The first tabulated value plus the shift gives the forecast cumulative at the
				' start of the table.
				Return Me.AsCumXYfns.ProducedGas.yInputData(0) + Me.ForecastShift_CumulativeProdGas
			Else
				Return Me.Parent.ParentAsSource.CumProdGasAtPredStart
			End If
		End Get
	End Property

	Public Overrides ReadOnly Property CumProdGasUpperBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				Return Me.AsCumXYfns.ProducedGas.yInputData(Me.AsCumXYfns.ProducedGas.N_input) + Me.ForecastShift_CumulativeProdGas
			Else
				Return Me.Parent.ParentAsSource.CumProdGasAtPredStart
			End If
		End Get
	End Property

	Friend Overrides ReadOnly Property CumOilLowerBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				Return Me.AsCumXYfns.Oil.yInputData(0) + Me.ForecastShift_CumulativeOil
			Else
				Return Me.Parent.ParentAsSource.CumOilAtPredStart
			End If
		End Get
	End Property

	Friend Overrides ReadOnly Property CumOilUpperBound() As Double
		Get
			If Not Me.NoDataAvailable Then
				With Me.AsCumXYfns.Oil
					Return .yInputData(.N_input) + Me.ForecastShift_CumulativeOil
				End With
			Else
				Return Me.Parent.ParentAsSource.CumOilAtPredStart
			End If
		End Get
	End Property

	Public Overrides ReadOnly Property OADateLowerBound() As Double
		Get
			Return Me.AsCumXYfns.OADate.yInputData(0) + Me.ForecastShift_Days_AtPredStart
		End Get
	End Property

	Friend Overrides Function dOil_dx(ByVal ValOfIndexVariable As Double) As Double
		Return Me.AsCumXYfns.Oil.dF(ValOfIndexVariable, False, False)
	End Function

	Friend Overrides Function dTotalGas_dx(ByVal ValOfIndexVariable As Double) As Double
		If Parent.NetworkType = NetworkTypeList.ftGasInjection Then
			Return AsCumXYfns.InjectionGas.dF(ValOfIndexVariable, False, False)
		Else
			Return Me.AsCumXYfns.TotalGas.dF(ValOfIndexVariable, False, False)
		End If
	End Function

	Friend Overrides Function dLiftGas_dx(ByVal ValOfIndexVariable As Double) As Double
		Return Me.AsCumXYfns.LiftGas.dF(ValOfIndexVariable, False, False)
	End Function

	Friend Overrides Function dWater_dx(ByVal ValOfIndexVariable As Double) As Double
		If Parent.NetworkType = NetworkTypeList.ftWaterInjection Then
			Return AsCumXYfns.InjectionWater.dF(ValOfIndexVariable, False, False)
		Else
			Return AsCumXYfns.Water.dF(ValOfIndexVariable, False, False)
		End If
	End Function

	Friend Overrides Function dOpDays_dx(ByVal ValOfIndexVariable As Double) As Double
		Return Me.AsCumXYfns.OperatingDays.dF(ValOfIndexVariable, False, False)
	End Function


	Friend Function ReservoirOrInPressure(ByVal ValOfIndexVariable As Double) As Double

		Dim med As xyFunction = Me.AsCumXYfns.ReservoirOrInPressure

		' Past the last index value the result is fixed at 1.
		If ValOfIndexVariable > med.xUpperBound Then
			Return 1
		Else
			Return med.f_Linear(ValOfIndexVariable, True, True, Double.NaN)
		End If
	End Function

	Friend Function OutPressure(ByVal ValOfIndexVariable As Double) As Double

		Dim med As xyFunction = Me.AsCumXYfns.OutPressure

		OutPressure = med.f(ValOfIndexVariable, True, True, Double.NaN)

		' Past the last index value the result is overwritten with 1.
		If ValOfIndexVariable > med.xUpperBound Then
			OutPressure = 1
		End If

	End Function

	Friend Overrides Function GasRateFromOADate(ByVal OADate As Double) As Double
		'Returns the table gas rate at a given date. For incremental profiles, the input date
		'may (and probably will be) after the OADate range over which the table is defined.
		Dim TableIndexVal As Double

		If Me.NoDataAvailable Then Return 0

		If TypeOf (Me.Parent.ParentMsEntity) Is Well Then
			' For wells, every date before the termination date gives a zero rate. This matches
			' the day shift, which starts the table at the later of the termination date and the
			' model start.
			If DirectCast(Me.Parent.ParentAsScenarioEntity, WellProperties).TerminationDate.ToOADate() > OADate Then Return 0
		End If

		' A profile that is not incremental, on a date from the model start onwards, is looked up
		' through the index variable. Every other case reads the date-indexed functions directly.
		If Not Me.Parent.IncrementalProfile And OADate >= Me.Parent.ParentMsEntity.ParentModel.StartDate.ToOADate Then
			'if the profile is NOT incremental and if OADate is past the end of the run then we're looking for the rate at the end of the table

			TableIndexVal = IndexVariableFromForecastOADate(OADate)
			If Double.IsNaN(TableIndexVal) Then
				Return 0
			ElseIf TableIndexVal >= IndexVariableUpperBound Then
				Return 0
			Else
				Return Me.AsCumXYfns.ProducedGas.dF(TableIndexVal, False, True) / Me.AsCumXYfns.OperatingDays.dF(TableIndexVal, False, True)
			End If

		Else 'if incremental rate or date in table range then table index variable is OADate so no need for a conversion

			Dim dateForTableInterrogation As Double

			' Table dates are used unchanged only for a profile that is not incremental and whose
			' dates are not shifted. Otherwise the day shift moves the date back into the table's
			' own date range.
			If Not Me.Parent.IncrementalProfile And Not Me.IsApparentShiftInOriginalTableDates Then
				dateForTableInterrogation = OADate
			Else
				dateForTableInterrogation = OADate - Me.ForecastShift_Days_AtPredStart
			End If
			Return Me.AsCumXYfnsOfOADate.ProducedGas.dF(dateForTableInterrogation, False, True)

		End If

	End Function

	Friend Overrides Function InjectionGasRateFromOADate(ByVal OADate As Double) As Double
		'Returns the table gas rate at a given date. For incremental profiles, the input date
		'may (and probably will be) after the OADate range over which the table is defined.
		Dim TableIndexVal As Double

		If Me.NoDataAvailable Then Return 0

		If TypeOf (Me.Parent.ParentMsEntity) Is Well Then
			If DirectCast(Me.Parent.ParentAsScenarioEntity, WellProperties).TerminationDate.ToOADate() > OADate Then Return 0
		End If

		If Not Me.Parent.IncrementalProfile And OADate >= Me.Parent.ParentMsEntity.ParentModel.StartDate.ToOADate Then
			'if the profile is NOT incremental then the rate on the date may be found from the cumulative

			TableIndexVal = IndexVariableFromForecastOADate(OADate)
			If Double.IsNaN(TableIndexVal) Then
				Return 0
			Else
				InjectionGasRateFromOADate = Me.AsCumXYfns.InjectionGas.dF(TableIndexVal, False, True) / Me.AsCumXYfns.OperatingDays.dF(TableIndexVal, False, True)
			End If

		Else 'if incremental rate or date in table range then table index variable is OADate so no need for a conversion

			Dim dateForTableInterrogation As Double

			If Not Me.Parent.IncrementalProfile And Not Me.IsApparentShiftInOriginalTableDates Then
				dateForTableInterrogation = OADate
			Else
				dateForTableInterrogation = OADate - Me.ForecastShift_Days_AtPredStart
			End If

			Return Me.AsCumXYfnsOfOADate.InjectionGas.dF(dateForTableInterrogation, False, True)
		End If

	End Function

	Friend Overrides Function OilRateFromOADate(ByVal OADate As Double) As Double
		'Returns the table oil rate at a given date. For incremental profiles, the input date
		'may (and probably will be) after the OADate range over which the table is defined.
		Dim TableIndexVal As Double

		If Me.NoDataAvailable Then Return 0

		If TypeOf (Me.Parent.ParentMsEntity) Is Well Then
			If DirectCast(Me.Parent.ParentAsScenarioEntity, WellProperties).TerminationDate.ToOADate() > OADate Then Return 0
		End If

		If Not Me.Parent.IncrementalProfile And OADate >= Me.Parent.ParentMsEntity.ParentModel.StartDate.ToOADate Then
			'if the profile is NOT incremental and if OADate is past the end of the run then we're looking for the rate at the end of the table

			TableIndexVal = IndexVariableFromForecastOADate(OADate)
			If Double.IsNaN(TableIndexVal) Then
				Return 0
			ElseIf TableIndexVal >= IndexVariableUpperBound Then
				Return 0
			Else
				Return Me.AsCumXYfns.Oil.dF(TableIndexVal, False, True) / Me.AsCumXYfns.OperatingDays.dF(TableIndexVal, False, True)
			End If

		Else 'if incremental rate or date in table range then table index variable is OADate so no need for a conversion

			Dim dateForTableInterrogation As Double

			If Not Me.Parent.IncrementalProfile And Not Me.IsApparentShiftInOriginalTableDates Then
				dateForTableInterrogation = OADate
			Else
				dateForTableInterrogation = OADate - Me.ForecastShift_Days_AtPredStart
			End If

			Return Me.AsCumXYfnsOfOADate.Oil.dF(dateForTableInterrogation, False, True)

		End If

	End Function

	Private Function IsApparentShiftInOriginalTableDates() As Boolean
		Dim ApparentShift As Boolean = False
		' A first table date below 15000 marks the table's dates as shifted, so the day shift is
		' applied.
		If AsCumXYfns.OADate.yInputData(0) < 15000 Then
			ApparentShift = True 'original table uses 1900 OADates
		End If
		Return ApparentShift
	End Function

	Friend Overrides Function WaterRateFromOADate(ByVal OADate As Double) As Double
		'Returns the table Water rate at a given date. For incremental profiles, the input date
		'may (and probably will be) after the OADate range over which the table is defined.
		Dim TableIndexVal As Double

		If Me.NoDataAvailable Then Return 0

		If TypeOf (Me.Parent.ParentMsEntity) Is Well Then
			If DirectCast(Me.Parent.ParentAsScenarioEntity, WellProperties).TerminationDate.ToOADate() > OADate Then Return 0
		End If

		If Not Me.Parent.IncrementalProfile And OADate >= Me.Parent.ParentMsEntity.ParentModel.StartDate.ToOADate Then
			'if the profile is NOT incremental and if OADate is past the end of the run then we're looking for the rate at the end of the table

			TableIndexVal = IndexVariableFromForecastOADate(OADate)
			If Double.IsNaN(TableIndexVal) Then
				Return 0
			ElseIf TableIndexVal >= IndexVariableUpperBound Then
				Return 0
			Else
				Return Me.AsCumXYfns.Water.dF(TableIndexVal, False, True) / Me.AsCumXYfns.OperatingDays.dF(TableIndexVal, False, True)
			End If

		Else 'if incremental rate or date in table range then table index variable is OADate so no need for a conversion
			Dim dateForTableInterrogation As Double

			If Not Me.Parent.IncrementalProfile And Not Me.IsApparentShiftInOriginalTableDates Then
				dateForTableInterrogation = OADate
			Else
				dateForTableInterrogation = OADate - Me.ForecastShift_Days_AtPredStart
			End If
			Return Me.AsCumXYfnsOfOADate.Water.dF(dateForTableInterrogation, False, True)

		End If

	End Function

	Friend Overrides Function InjectionWaterRateFromOADate(ByVal OADate As Double) As Double
		'Returns the table Water rate at a given date. For incremental profiles, the input date
		'may (and probably will be) after the OADate range over which the table is defined.
		Dim TableIndexVal As Double

		If Me.NoDataAvailable Then Return 0

		If TypeOf (Me.Parent.ParentMsEntity) Is Well Then
			If DirectCast(Me.Parent.ParentAsScenarioEntity, WellProperties).TerminationDate.ToOADate() > OADate Then Return 0
		End If

		If Not Me.Parent.IncrementalProfile And OADate >= Me.Parent.ParentMsEntity.ParentModel.StartDate.ToOADate Then
			'if the profile is NOT incremental and if OADate is past the end of the run then we're looking for the rate at the end of the table

			TableIndexVal = IndexVariableFromForecastOADate(OADate)
			If Double.IsNaN(TableIndexVal) Then
				Return 0
			Else
				Return Me.AsCumXYfns.InjectionWater.dF(TableIndexVal, False, True) / Me.AsCumXYfns.OperatingDays.dF(TableIndexVal, False, True)
			End If

		Else 'if incremental rate or date in table range then table index variable is OADate so no need for a conversion
			Dim dateForTableInterrogation As Double

			If Not Me.Parent.IncrementalProfile And Not Me.IsApparentShiftInOriginalTableDates Then
				dateForTableInterrogation = OADate
			Else
				dateForTableInterrogation = OADate - Me.ForecastShift_Days_AtPredStart
			End If

			Return Me.AsCumXYfnsOfOADate.InjectionWater.dF(dateForTableInterrogation, False, True)

		End If

	End Function

	Friend Overrides Function LiquidRateFromOADate(ByVal OADate As Double) As Double
		'Returns the table liquid rate at a given date. For incremental profiles, the input date
		'may (and probably will be) after the OADate range over which the table is defined.
		Dim CumAsIndex, dateForTableInterrogation As Double

		If Me.NoDataAvailable Then Return 0

		If TypeOf (Me.Parent.ParentMsEntity) Is Well Then
			If DirectCast(Me.Parent.ParentAsScenarioEntity, WellProperties).TerminationDate.ToOADate() > OADate Then Return 0
		End If

		If Not Me.Parent.IncrementalProfile And OADate >= Me.Parent.ParentMsEntity.ParentModel.StartDate.ToOADate Then
			'if the profile is NOT incremental and if OADate is past the end of the run then we're looking for the rate at the end of the table

			CumAsIndex = Me.IndexVariableFromForecastOADate(OADate)
			If Double.IsNaN(CumAsIndex) Then
				Return 0
			ElseIf CumAsIndex >= Me.IndexVariableUpperBound Then
				Return 0
			Else
				Return (Me.AsCumXYfns.Oil.dF(CumAsIndex, False, True) + Me.AsCumXYfns.Water.dF(CumAsIndex, False, True)) / Me.AsCumXYfns.OperatingDays.dF(CumAsIndex, False, True)
			End If

		Else 'if incremental rate or date in table range then table index variable is OADate so no need for a conversion
			If Not Me.Parent.IncrementalProfile And Not Me.IsApparentShiftInOriginalTableDates Then
				dateForTableInterrogation = OADate
			Else
				dateForTableInterrogation = OADate - Me.ForecastShift_Days_AtPredStart
			End If
			Return Me.AsCumXYfnsOfOADate.Oil.dF(dateForTableInterrogation, False, True) + Me.AsCumXYfnsOfOADate.Water.dF(dateForTableInterrogation, False, True)

		End If

	End Function

	Friend Overrides Function PGORFromCumulativeOil(ByVal CumOil As Double) As Double
		Dim CumAsIndex As Double
		If Me.NoDataAvailable Then
			PGORFromCumulativeOil = 0
		Else
			If IndexVariable = TableIndexVariables.ftOil Then
				CumAsIndex = CumOil - ForecastShift_CumulativeOil
			Else
				CumAsIndex = Me.AsCumXYfns.Oil.invF(CumOil - ForecastShift_CumulativeOil, False, True)
			End If

			' The ratio leaves lift gas out of the total gas before dividing by oil.
			PGORFromCumulativeOil = (AsCumXYfns.TotalGas.dF(CumAsIndex, False, True) - AsCumXYfns.LiftGas.dF(CumAsIndex, False, True)) / AsCumXYfns.Oil.dF(CumAsIndex, False, True)
		End If
	End Function

	Friend Overrides Function CgrFromCumulativeProdGas(ByVal CumulativeProdGas As Double) As Double

		Dim CumAsIndex As Double

		If Me.NoDataAvailable Then
			Return 0
		Else
			Dim CorrectedTableCum As Double = CumulativeProdGas - Me.ForecastShift_CumulativeProdGas
			If Me.IndexVariable = TableIndexVariables.ftProdGas Then
				CumAsIndex = CorrectedTableCum
			Else
				CumAsIndex = Me.AsCumXYfns.ProducedGas.invF(CorrectedTableCum, False, True)
			End If
		End If

		Return Me.AsCumXYfns.Oil.dF(CumAsIndex, False, True) / Me.AsCumXYfns.ProducedGas.dF(CumAsIndex, False, True)

	End Function

	Friend Overrides Function WgrFromCumulativeProdGas(ByVal CumulativeProdGas As Double) As Double

		Dim CumAsIndex As Double

		If Me.NoDataAvailable Then
			Return 0
		Else
			Dim CorrectedTableCum As Double = CumulativeProdGas - Me.ForecastShift_CumulativeProdGas
			If Me.IndexVariable = TableIndexVariables.ftProdGas Then
				CumAsIndex = CorrectedTableCum
			Else
				CumAsIndex = Me.AsCumXYfns.ProducedGas.invF(CorrectedTableCum, False, True)
			End If
		End If

		Return Me.AsCumXYfns.Water.dF(CumAsIndex, False, True) / Me.AsCumXYfns.ProducedGas.dF(CumAsIndex, False, True)

	End Function

	''' <summary>
	''' Returns the instantaneous free gas liquid ratio at a given accumulated liquid production level.
	''' </summary>
	''' <param name="CumulativeLiquid">The accumulated liquid production.</param>
	Friend Overrides Function FGLRfromCumLiquid(ByVal CumulativeLiquid As Double) As Double

		Dim CumAsIndex As Double
		Dim CumAsLiquid As Double, CumFromAdjustedStartValueAsLiquid As Double
		Dim CumAtStartAsLiquid As Double

		If Me.NoDataAvailable Then Return 0

		CumAtStartAsLiquid = Me.AsCumXYfns.Liquid.f(Me.StartValue, False, False, Double.NaN)

		' Removes the oil and water produced up to prediction start, then adds the table liquid at
		' the start value, to give the table's liquid cumulative. For example, 5000 minus 4000
		' plus 700 gives 1700.
		CumFromAdjustedStartValueAsLiquid = CumulativeLiquid - Me.Parent.ParentAsSource.CumOilAtPredStart - Me.Parent.ParentAsSource.CumWaterAtPredStart
		CumAsLiquid = CumAtStartAsLiquid + CumFromAdjustedStartValueAsLiquid
		CumAsIndex = Me.AsCumXYfns.Liquid.invF(CumAsLiquid, False, False)
		' Only the upper end is clamped, so cumulatives past the end of the table use the rates at
		' the last row.
		If CumAsIndex > Me.AsCumXYfns.Liquid.xUpperBound Then CumAsIndex = Me.AsCumXYfns.Liquid.xUpperBound
		With Me.AsCumXYfns
			' Free gas is the produced gas minus the solution gas carried by the oil, divided here
			' by the liquid derivative.
			Return (.ProducedGas.dF(CumAsIndex, False, True) - Me.Parent.ParentAsSource.CurrentSolutionGOR * .Oil.dF(CumAsIndex, False, True)) / .Liquid.dF(CumAsIndex, False, True)
		End With

	End Function

	Friend Overrides Function WaterCutFromCumulative(ByVal CumulativeOil As Double) As Double

		Dim AsCumX As Double, WaterRate, OilRate, LiquidRate As Double

		If Me.NoDataAvailable Then
			Return 0
		ElseIf IndexVariable = TableIndexVariables.ftOil Then
			WaterRate = Me.AsCumXYfns.Water.dF(CumulativeOil - ForecastShift_CumulativeOil, False, True)
			' With oil as the index variable, dWater/dOil is the water-oil ratio R, and R/(1+R)
			' converts it to water cut. For example, R = 3 gives 0.75.
			WaterCutFromCumulative = WaterRate / (1 + WaterRate)
		Else
			With Me.AsCumXYfns
				AsCumX = .Oil.invF(CumulativeOil - ForecastShift_CumulativeOil, False, True)
				OilRate = .Oil.dF(AsCumX, False, True)
				WaterRate = .Water.dF(AsCumX, False, True)

				LiquidRate = OilRate + WaterRate
				' A zero liquid rate gives a water cut of 0 rather than a division by zero.
				If LiquidRate > 0 Then
					Return WaterRate / (LiquidRate)
				Else
					Return 0.0
				End If

			End With
		End If

	End Function

	Public Function IsShutInOnThisForecastDate(ByVal ForecastDate As Date) As Boolean
		' The shift is subtracted to turn a forecast date into a table date before the rate is
		' looked up.
		Dim TableOADate As Double = ForecastDate.AddDays(-Me.ForecastShift_Days_AtPredStart).ToOADate

		Dim Rate As Double
		With Me.AsCumXYfnsOfOADate
			Select Case Me.Parent.NetworkType
				Case NetworkTypeList.ftProduction
					' For production, both liquid and total gas must be near zero for the date to
					' count as shut in.
					Rate = .Liquid.dF(TableOADate, False, False) + .TotalGas.dF(TableOADate, False, False)
				Case NetworkTypeList.ftWaterInjection
					Rate = .InjectionWater.dF(TableOADate, False, False)
				Case NetworkTypeList.ftGasInjection
					Rate = .InjectionGas.dF(TableOADate, False, False)
				Case Else
					Throw New System.ApplicationException("Unexpected Network type. Please contact Evvezo - tel +44 0000 000000 or email support@vendor.example. ")
			End Select
		End With

		' A rate within 1e-6 of zero counts as shut in, so tiny interpolation leftovers are not
		' treated as production.
		If Utilities.IsWithinTolerance(Rate, 0.0, 0.000001) Then Return True Else Return False

	End Function


	Private m_HonourShutInDates As Boolean

	Public Property HonourShutInPeriods() As Boolean
		Get
			Return Me.m_HonourShutInDates
		End Get
		Set(ByVal NewVal As Boolean)
			Me.m_HonourShutInDates = NewVal
		End Set
	End Property

	Public Overloads Sub SetIndexVariable(ByVal value As TableIndexVariables)

		If value <> Me.m_IndexVariable Then
			'delete the xyfns to prevent inconsistency...
			Me.m_AsCumXYfns = Nothing
			' For wells, only oil and produced gas are accepted; any other value leaves the index
			' variable as it was. The cached set is cleared either way.
			If Not (TypeOf (Me.Parent.ParentMsEntity) Is Well) OrElse (value = TableIndexVariables.ftOil _
                            Or value = TableIndexVariables.ftProdGas) Then Me.m_IndexVariable = value 'index variables other than oil and gas only for reservoirs
		End If

	End Sub

	Public Overrides Function CumulativeProdGas(ByVal ValOfIndexVariable As Double) As Double
		' NaN input and missing data both give NaN.
		If Me.NoDataAvailable Or Double.IsNaN(ValOfIndexVariable) Then Return Double.NaN
		If Me.IndexVariable = TableIndexVariables.ftProdGas Then
			Return ValOfIndexVariable + ForecastShift_CumulativeProdGas
		Else
			' Adding the shift turns a table cumulative into a forecast cumulative.
			Return Me.AsCumXYfns.ProducedGas.f(ValOfIndexVariable, False, False, Double.NaN) + ForecastShift_CumulativeProdGas
		End If
	End Function

	Public Overrides Function CumulativeLiquid(ByVal ValOfIndexVariable As Double) As Double
		If Me.NoDataAvailable Or Double.IsNaN(ValOfIndexVariable) Then Return Double.NaN
		Return AsCumXYfns.Liquid.f(ValOfIndexVariable, False, False, Double.NaN) + ForecastShift_CumulativeLiquid
	End Function

	Public Overrides Function CumulativeOil(ByVal ValOfIndexVariable As Double) As Double
		If Me.NoDataAvailable Or Double.IsNaN(ValOfIndexVariable) Then Return Double.NaN
		If Me.IndexVariable = TableIndexVariables.ftOil Then
			Return ValOfIndexVariable + ForecastShift_CumulativeOil
		Else
			Return Me.AsCumXYfns.Oil.f(ValOfIndexVariable, False, False, Double.NaN) + ForecastShift_CumulativeOil
		End If

	End Function

	Friend Overrides Function OperatingDaysSincePredictionStartFromIndexVariable(ByVal ValueOfIndexVariable As Double) As Double
		'returns the number of operating days since the start of predictions corresponding to the given value of index variable
		'Note that the value of the index variable corresponding to the start of predictions may differ from the user-defined value, if join 
		'data is used....

		If Me.NoDataAvailable Or Double.IsNaN(ValueOfIndexVariable) Then Return Double.NaN

		'work out the cumulative operating days at the given value of index variable
		'The input value of IndexVariable is assumed to be the 'absolute' value, ie the production data is not joined to another schema

		Dim CumulativeOpDaysAtIndexVariable As Double = Me.AsCumXYfns.OperatingDays.f(ValueOfIndexVariable, False, False, Double.NaN)

		'Since we want to find the operating days since the start of predictions we now need to subtract the cumulative operating
		'days at predstart from this expression. CumulativeOpDaysAtPredStart is calculated as the cumulative operating days from the
		'table at the 'absolute' value of the index variable which corresponds to the start of the production forecast.
		'The StartValue of the table is the 'relative' forecast starting cumulative based upon any join data. We now 'undo' the shift
		'implicit in the StartValue to arrive at the 'absolute' value corresponding to the production forecast start for use in the following line

		'Effectively, the table join causes a shift in the cumulative operating days, just as it causes a shift in the other variables

		Dim CumulativeOpDaysmAtPredStart As Double = Me.AsCumXYfns.OperatingDays.f(Me.StartValue, False, False, Double.NaN)

		'Now we find the operating days since pred start from the basic difference between cumulatives...

		Return CumulativeOpDaysAtIndexVariable - CumulativeOpDaysmAtPredStart

	End Function

	Friend Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet)

		' "Gas" and "Date" are read as those index variables. Anything else, including an empty
		' field, is read as oil.
		Select Case Utilities.RemoveDBNullsFromString(RS.Fields("TableIndexVariable").Value, "")
			Case "Gas"
				SetIndexVariable(TableIndexVariables.ftProdGas)
			Case "Date"
				SetIndexVariable(TableIndexVariables.ftOADate)
			Case Else
				SetIndexVariable(TableIndexVariables.ftOil)
		End Select

		' Run and entity are set before the join option, because the legacy conversion below may
		' call IndexVariableFromTableDate, which reads the table through them.
		RunID = Utilities.RemoveDBNullsFromString(RS.Fields("TableRun").Value, "")
		EntityName = Utilities.RemoveDBNullsFromString(RS.Fields("TableEntity").Value, "")
		RunID = Utilities.RemoveDBNullsFromString(RS.Fields("TableRun").Value, "")
		EntityName = Utilities.RemoveDBNullsFromString(RS.Fields("TableEntity").Value, "")

		HonourShutInPeriods = Utilities.RemoveDBNullsFromBoolean(RS.Fields("HonourTableShutInPeriods").Value, False)

		' A record with no join option is treated as the earlier schema and converted below.
		' Enum.Parse throws on text it does not recognise.
		JoinOption = CType([Enum].Parse(GetType(TableJoinOptions), 
			Utilities.RemoveDBNullsFromString(RS.Fields("TableJoinOption").Value, TableJoinOptions.FromPreviousSchema.ToString())), TableJoinOptions)

		If JoinOption = TableJoinOptions.FromPreviousSchema Then
			'read from old table structure and advise user to save in new format
			Dim tableStartOption As String = Utilities.RemoveDBNullsFromString(RS.Fields("TableStartOption").Value, "RunStartCumulatives")
			' Cumulatives since the start of the table map to a standard join. Every other start
			' option becomes specified join points, using the entity's value for the index
			' variable as the historical point.
			If tableStartOption = "CumSinceBeginningOfTable" Then
				JoinOption = TableJoinOptions.StandardJoin
			Else
				JoinOption = TableJoinOptions.SpecifyPoints
				Dim HistoricalCum As Double = Me.Parent.ParentMsEntity.CumulativeIndexVariableAtPredStart(IndexVariable)
				JoinHistoricalCumulative = HistoricalCum
				' Run-start cumulatives give equal join points, so there is no offset. This is
				' also the default when the start option is missing.
				If tableStartOption = "RunStartCumulatives" Then
					JoinTableCumulative = HistoricalCum
				ElseIf tableStartOption = "RunStartDate" Then
					JoinTableCumulative = Me.IndexVariableFromTableDate(Me.Parent.ParentMsEntity.ParentModel.StartDate)
				ElseIf tableStartOption = "ValueGiven" Then
					JoinTableCumulative = Utilities.RemoveDBNulls(RS.Fields("TableStartValue").Value, 0.0)
				Else
					' An unrecognised start option joins at the first index value in the table.
					JoinTableCumulative = Me.IndexVariableLowerBound
				End If
			End If


		ElseIf JoinOption = TableJoinOptions.SpecifyPoints Then

			JoinTableCumulative = Utilities.RemoveDBNulls(RS.Fields("JoinTableCumulative").Value, 0.0)
			JoinHistoricalCumulative = Utilities.RemoveDBNulls(RS.Fields("JoinHistoricalCumulative").Value, 0.0)

		End If


	End Sub

	Friend Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
		With SharedSqlInsertion
			.ChangeValue("TableRun", Me.RunID)
			.ChangeValue("TableEntity", Me.EntityName)

			.ChangeValue("HonourTableShutInPeriods", Me.HonourShutInPeriods)

			' Any other index variable is stored as "Oil" and therefore reads back as oil.
			Select Case Me.IndexVariable
				Case TableIndexVariables.ftOADate
					.ChangeValue("TableIndexVariable", "Date")
				Case TableIndexVariables.ftProdGas
					.ChangeValue("TableIndexVariable", "Gas")
				Case Else
					.ChangeValue("TableIndexVariable", "Oil")
			End Select

			.ChangeValue("TableJoinOption", Me.JoinOption.ToString)
			' Join points are written only when specified; a standard join derives them from the
			' table.
			If Me.JoinOption = TableJoinOptions.SpecifyPoints Then
				.ChangeValue("JoinTableCumulative", Me.JoinTableCumulative)
				.ChangeValue("JoinHistoricalCumulative", Me.JoinHistoricalCumulative)
			End If


		End With

	End Sub

End Class
