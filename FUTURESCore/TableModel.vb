' Defines an abstract table model and a set of forecast time-step specifications. The table maps
' an index variable (cumulative oil, operating days, injected volumes or forecast date) to rates,
' cumulatives and derivatives. Dates and index values are converted through operating days since
' prediction start, which subclasses supply, and the current index value is kept per thread.
' SetOfTimeStepsSpecifications keeps an ordered list of TimeStepsSpecification entries, each
' starting where the previous one ends. Its CreateArraysOfAllStepDates must run before the set's
' step arrays or counts are read; it builds each entry's arrays and joins them.
Imports System.ComponentModel
Imports FutureUtilities

''' <summary>
''' Subclasses supply the table lookups. The members here combine them with the parent
''' ProductionModel's start date, units, uptime and forecast step, so most of them need a parent
''' that has not been deleted.
''' </summary>
Public MustInherit Class TableModel
    ''' <summary>
    ''' The Description attribute on each member gives a display label for it.
    ''' </summary>
    Public Enum TableStartOptions
        <Description("Beginning of Table")>
        BeginningOfTable = 0
        <Description("Cumulative at Prediction Start")>
        RunStartCumulatives = 1
        <Description("Date of Start of Prediction")>
        RunStartDate = 2
        <Description("At Cumulative Value")>
        ValueGiven = 3
        <Description("Standard method")>
        CumSinceBeginningOfTable = 4
    End Enum


    ''' <summary>
    ''' Label strings for the kinds of index variable a table can use.
    ''' </summary>
    Public Const OilIndexText As String = "Cumulative Oil"
    Public Const PGasIndexText As String = "Cumulative Prod Gas "
    Public Const OpDaysIndexText As String = "Operating Days"
    Public Const InjGasIndexText As String = "Cumulative Inj Gas"
    Public Const InjWaterIndexText As String = "Cumulative Inj Water"

    Private m_Parent As ProductionModel

    'IndexVariable is the independant variable in the data table e.g. Cum Oil
    'Or another variable depending on user options
    Friend m_IndexVariable As TableIndexVariables = TableIndexVariables.ftOil
    Public MustOverride ReadOnly Property NotProperlySpecified As Boolean

    'we need to track this by thread because we will get unpredictable results if we use a shared variable.
    Private m_ValueOfIndexVariable As New Threading.ThreadLocal(Of Double)

    Private _TableTGLR As Double        'gas:liquid ratio entered in the table, if required

    Public Property TableTGLR As Double
        Get
            Return _TableTGLR
        End Get
        Set(value As Double)
            _TableTGLR = value
        End Set
    End Property

    Private m_FluidProductionRate As Double
    Private m_Uptime As Double = 1


    Public Sub New(ParentModel As ProductionModel)
        m_Parent = ParentModel
    End Sub


    Public ReadOnly Property Parent As ProductionModel
        Get
            Return m_Parent
        End Get
    End Property


    ''' <summary>
    ''' After this, Parent is Nothing, so any member that reads Parent without a check fails.
    ''' LinearInterpolationInLiquidRate checks and returns False.
    ''' </summary>
    Friend Overridable Sub Delete()
        'Delete Table
        m_Parent = Nothing
    End Sub


    Public Function TableIndexVariableFromForecastDate(ForecastDate As Date) As Double
        Return IndexVariableFromForecastOADate(ForecastDate.ToOADate)
    End Function

    ''' <summary>
    ''' The date is turned into operating days since prediction start by the parent, then into an
    ''' index value by the subclass.
    ''' </summary>
    Public Function IndexVariableFromForecastOADate(ForecastOADate As Double) As Double
        Return IndexVariableFromOperatingDaysSincePredStart(Parent.OperatingDaysSincePredictionStart(ForecastOADate))
    End Function

    ''' <summary>
    ''' Results from 0 up to 2958465 (both excluded) are converted to a Date. A negative result
    ''' gives DateTime.MinValue, and every other result, including exactly 0, gives Date.MaxValue.
    ''' Date.FromOADate therefore never sees a negative value.
    ''' </summary>
    Public Function ForecastDateFromTableIndexVariable(ValueOfIndexVariable As Double) As Date
        Dim OADate As Double = ForecastOADateFromTableIndexVariable(ValueOfIndexVariable)
        If OADate < 2958465 And OADate > 0 Then
            Return Date.FromOADate(OADate)
        ElseIf OADate < 0 Then
            Return DateTime.MinValue
        Else
            Return Date.MaxValue
        End If
    End Function

    'provides an OADate
    Public Function ForecastOADateFromTableIndexVariable(ValueOfIndexVariable As Double) As Double
        Dim OADD As Double = OperatingDaysSincePredictionStartFromIndexVariable(ValueOfIndexVariable)
        Dim CDD As Double       'CalendarDaysSincePredictionStart
        Dim theParent As EntityInScenario = Parent.ParentAsScenarioEntity
        Dim ModStartDate As Date = theParent.ModelEntity.ParentModel.StartDate
        If TypeOf theParent Is WellProperties Then
            Dim theParentAsWellProps As WellProperties = DirectCast(theParent, WellProperties)
            Dim ModEndDate As Date = theParentAsWellProps.TerminationDate
            If ModEndDate > ModStartDate Then ModStartDate = ModEndDate
            If theParentAsWellProps.Uptime > 0 Then
                CDD = OADD / theParentAsWellProps.Uptime
            Else
                CDD = OADD
            End If
        Else
            CDD = OADD
        End If
        Return ModStartDate.ToOADate + CDD
    End Function

    ''' <summary>
    ''' Builds a three-line text: header, ultimate recovery and remaining oil (UR minus cumulative
    ''' oil at prediction start). Values are divided by 1,000,000 and rounded to 4 decimals; in
    ''' metric units they are first multiplied by ftSTBtoM3. Example in field units: UR 2,500,000
    ''' gives "UR = 2.5 MMstb". The parent must be WellProperties, or the DirectCast throws.
    ''' </summary>
    Friend ReadOnly Property OilParameterValuesString As String
        Get
            Dim sb As New System.Text.StringBuilder
            Dim UnitString As String, ConversionFactor As Double
            Dim F As String = "OIL"
            ' Metric units are chosen only when Units equals "Metric" exactly; any other value
            ' gives field units.
            If Parent.ParentMsEntity.ParentModel.Units = "Metric" Then
                UnitString = " MM m³"
                ConversionFactor = ftSTBtoM3
            Else
                UnitString = " MMstb"
                ConversionFactor = 1
            End If
            sb.Append("------" & F & "------")
            sb.Append(vbLf & "UR = ")
            Dim U As Double = (DirectCast(Parent.ParentAsScenarioEntity, WellProperties)).OilUR_Limit
            sb.Append(CStr(Math.Round((ConversionFactor * U) / 1000000, 4)) & UnitString)
            sb.Append(vbLf & "REMAINING = ")
            sb.Append(CStr(Math.Round((ConversionFactor * (U - Parent.ParentAsSource.CumOilAtPredStart)) / 1000000, 4)) & UnitString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Same layout as OilParameterValuesString, but CumProdGasUpperBound is used as the ultimate
    ''' recovery. The remaining volume subtracts cumulative produced gas at prediction start, and
    ''' metric values are first multiplied by ftKSCFtoKM3.
    ''' </summary>
    Friend ReadOnly Property GasParameterValuesString As String
        Get
            Dim sb As New System.Text.StringBuilder
            Dim UnitString As String, ConversionFactor As Double
            Dim F As String = "GAS"
            If Parent.ParentMsEntity.ParentModel.Units = "Metric" Then
                UnitString = " Bm³"
                ConversionFactor = ftKSCFtoKM3
            Else
                UnitString = " Bscf"
                ConversionFactor = 1
            End If
            sb.Append("------" & F & "------")
            sb.Append(vbLf & "UR = ")
            Dim U As Double = CumProdGasUpperBound
            sb.Append(CStr(Math.Round((ConversionFactor * U) / 1000000, 4)) & UnitString)
            sb.Append(vbLf & "REMAINING = ")
            sb.Append(CStr(Math.Round((ConversionFactor * (U - Parent.ParentAsSource.CumProdGasAtPredStart)) / 1000000, 4)) & UnitString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Complement of the subclass's water cut at the same cumulative oil. Example: a water cut of
    ''' 0.3 gives an oil cut of 0.7.
    ''' </summary>
    Friend Function OilCutFromCumulative(CumulativeOil As Double) As Double
        Return 1 - WaterCutFromCumulative(CumulativeOil)
    End Function

    ''' <summary>
    ''' True when the table has no data, or when the current thread's index value reaches the upper
    ''' bound. The tolerance factor lets values a hair below count as the end. Example: upper bound
    ''' 1,000,000 gives a threshold of about 999,999.99999.
    ''' </summary>
    Friend ReadOnly Property IsAtEndOfTable As Boolean
        Get
            If NoDataAvailable Then Return True
            If ValueOfIndexVariable >= IndexVariableUpperBound * 0.99999999999 Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Reads the option from the parent model. It returns False once Delete has cleared the parent.
    ''' </summary>
    Public ReadOnly Property LinearInterpolationInLiquidRate As Boolean
        Get
            If Not (Parent Is Nothing) Then
                Return Parent.ParentMsEntity.ParentModel.AdjTableLinearInterpolationInLiquid
            Else
                Return False
            End If

        End Get
    End Property

#Region "Abstract properties and functions"

    ''' <summary>
    ''' Starting index value. ValueOfIndexVariable adds elapsed forecast days to it when the index
    ''' is a date.
    ''' </summary>
    Public MustOverride ReadOnly Property StartValue As Double
    Public MustOverride ReadOnly Property NoDataAvailable As Boolean
    'used to calculate Decline Curve sections
    Public MustOverride ReadOnly Property IndexVariableLowerBound As Double
    Public MustOverride ReadOnly Property IndexVariableUpperBound As Double

    Public MustOverride Function InjGasRateFromInjGasCumulative(CumulativeInjectionGas As Double) As Double
    Friend MustOverride Function InjWaterRateFromInjWaterCumulative(CumulativeInjectionWater As Double) As Double
    Friend MustOverride Function OilRateFromOilCumulative(CumulativeOil As Double) As Double
    Friend MustOverride Function LiquidRateFromCumulativeOil(CumulativeOil As Double) As Double

    Public MustOverride Function ProdGasRateFromProdGasCumulative(CumulativeProdGas As Double) As Double
    Public MustOverride Sub CopySettingsTo(AnotherTableModel As TableModel)

    Public MustOverride Function IndexVariableFromOperatingDaysSincePredStart(OperatingDays As Double) As Double
    Friend MustOverride Function OperatingDaysSincePredictionStartFromIndexVariable(ValueOfIndexVariable As Double) As Double
    Public MustOverride ReadOnly Property IsAdjustable As Boolean
    Friend MustOverride Function GasRateFromOADate(OADate As Double) As Double
    Friend MustOverride Function InjectionGasRateFromOADate(OADate As Double) As Double
    Friend MustOverride Function OilRateFromOADate(OADate As Double) As Double
    Friend MustOverride Function WaterRateFromOADate(OADate As Double) As Double
    Friend MustOverride Function InjectionWaterRateFromOADate(OADate As Double) As Double
    Friend MustOverride Function LiquidRateFromOADate(OADate As Double) As Double
    Friend MustOverride Function PGORFromCumulativeOil(CumulativeOil As Double) As Double
    Friend MustOverride Function FGLRfromCumLiquid(CumulativeLiquid As Double) As Double
    Friend MustOverride Function WaterCutFromCumulative(CumulativeOil As Double) As Double
    Friend MustOverride Function CgrFromCumulativeProdGas(CumulativePGas As Double) As Double
    Friend MustOverride Function WgrFromCumulativeProdGas(CumulativePGas As Double) As Double
    Public MustOverride ReadOnly Property CumInjGasLowerBound As Double
    Public MustOverride ReadOnly Property CumInjGasUpperBound As Double
    Public MustOverride ReadOnly Property CumInjWaterLowerBound As Double
    Public MustOverride ReadOnly Property CumInjWaterUpperBound As Double
    Public MustOverride ReadOnly Property CumLiquidLowerBound As Double
    Public MustOverride ReadOnly Property CumLiquidUpperBound As Double
    Public MustOverride ReadOnly Property CumProdGasLowerBound As Double
    Public MustOverride ReadOnly Property CumProdGasUpperBound As Double
    Friend MustOverride ReadOnly Property CumOilLowerBound As Double
    Friend MustOverride ReadOnly Property CumOilUpperBound As Double
    Public MustOverride ReadOnly Property OADateLowerBound As Double
    Friend MustOverride Function dOil_dx(ValOfIndexVariable As Double) As Double
    ''' <summary>
    ''' Each overload without a parameter evaluates the matching abstract function at the current
    ''' thread's ValueOfIndexVariable.
    ''' </summary>
    Friend Function dOil_dx() As Double
        Return dOil_dx(ValueOfIndexVariable)
    End Function
    Friend MustOverride Function dTotalGas_dx(ValOfIndexVariable As Double) As Double
    Friend Function dTotalGas_dx() As Double
        Return dTotalGas_dx(ValueOfIndexVariable)
    End Function
    ''' <summary>
    ''' Produced gas is total gas minus lift gas, both as derivatives with respect to the index
    ''' variable.
    ''' </summary>
    Friend Function dProdGas_dx(ValOfIndexVariable As Double) As Double
        Return dTotalGas_dx(ValOfIndexVariable) - dLiftGas_dx(ValOfIndexVariable)
    End Function
    Friend Function dProdGas_dx() As Double
        Return dProdGas_dx(ValueOfIndexVariable)
    End Function
    Friend MustOverride Function dLiftGas_dx(ValOfIndexVariable As Double) As Double
    Friend Function dLiftGas_dx() As Double
        Return dLiftGas_dx(ValueOfIndexVariable)
    End Function
    Friend MustOverride Function dWater_dx(ValOfIndexVariable As Double) As Double
    Friend Function dWater_dx() As Double
        Return dWater_dx(ValueOfIndexVariable)
    End Function

    Friend MustOverride Function dOpDays_dx(ValOfIndexVariable As Double) As Double
    Friend Function dOpDays_dx() As Double
        Return dOpDays_dx(ValueOfIndexVariable)
    End Function

    Public MustOverride Function CumulativeProdGas(ValOfIndexVariable As Double) As Double
    Public MustOverride Function CumulativeOil(ValOfIndexVariable As Double) As Double
    Public Function CumulativeProdGas() As Double
        Return CumulativeProdGas(ValueOfIndexVariable)
    End Function
    Public Function CumulativeOil() As Double
        Return CumulativeOil(ValueOfIndexVariable)
    End Function
    Public MustOverride Function CumulativeLiquid(ValOfIndexVariable As Double) As Double

#End Region

    ''' <summary>
    ''' When the index variable is ftOADate and the model is a forecast run, the getter ignores the
    ''' stored value. It returns StartValue plus the calendar days from the forecast start to the
    ''' start of the current time step. Example: StartValue 0, forecast start 1 Jan, current step
    ''' start 31 Jan gives 30. Otherwise it returns this thread's stored value.
    ''' </summary>
    Public Property ValueOfIndexVariable As Double
        Get
            Dim Val As Double = m_ValueOfIndexVariable.Value
            If IndexVariable = TableIndexVariables.ftOADate Then    'index variable is Forecast Date so Val will be a date.  Relationship is ValueOfIndexVariable = ForecastOADate - Parent.ParentModel.StartDate
                Dim theForecast As ForecastRun = Parent.ParentMsEntity.ParentModel.MeAsForecastRun
                If theForecast IsNot Nothing Then Val = StartValue + (theForecast.Date_StartOfCurrentTimeStep - theForecast.StartDate).TotalDays
            End If
            Return Val
        End Get
        Set(value As Double)
            ' The stored value belongs to the calling thread only, so setting it on one thread
            ' does not change what other threads read.
            m_ValueOfIndexVariable.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Cases are checked in order. A non-adjustable table under a well with an incremental profile
    ''' always uses operating days. Otherwise, on production networks an adjustable table uses
    ''' cumulative oil and others use the stored choice. Water and gas injection networks use
    ''' injected water and gas. Any other network type falls back to the stored choice.
    ''' </summary>
    Public ReadOnly Property IndexVariable As TableIndexVariables
        Get
            ' three types of parent source of table models:
            ' WellProperties, FieldProperties and PseudoProfile.AsCountedEntities.NetworkEntity
            If (Not IsAdjustable) AndAlso TypeOf Parent.ParentMsEntity Is Well AndAlso CType(Parent.ParentMsEntity, Well).IsIncrementalProfile Then Return TableIndexVariables.ftOperatingDays
            Select Case Parent.NetworkType
                Case NetworkTypeList.ftProduction
                    'm_IndexVariable have 3 possible value depending of parent.alg and profile: Cumoil, operating days, TGRF
                    If IsAdjustable Then        'if parent ms is a well and is not the last node. profile TGRF are only adjusted if initial nodes
                        Return TableIndexVariables.ftOil
                    Else
                        Return m_IndexVariable
                    End If
                Case NetworkTypeList.ftWaterInjection
                    Return TableIndexVariables.ftInjectionWater
                Case NetworkTypeList.ftGasInjection
                    Return TableIndexVariables.ftInjectionGas
            End Select
            Return m_IndexVariable
        End Get

    End Property

    Public Property FluidProductionRate As Double
        Get
            Return m_FluidProductionRate
        End Get
        Set(value As Double)
            m_FluidProductionRate = value
        End Set
    End Property

End Class

''' <summary>
''' Ordered time-step specifications for a run. Adding a TimeStepsSpecification through its
''' constructor appends it here, and each entry's StartDate is the previous entry's EndDate.
''' </summary>
Public Class SetOfTimeStepsSpecifications
    ''' <summary>
    ''' List order is the chronological order of the entries. The first entry starts at the set's
    ''' StartDate.
    ''' </summary>
    Private m_Specifications As New List(Of TimeStepsSpecification)
    ''' <summary>
    ''' The default equals the earliest value the StartDate setter accepts.
    ''' </summary>
    Private m_StartDate As New DateTime(1900, 1, 1)
    Private m_EndDate As DateTime
    ''' <summary>
    ''' These arrays stay Nothing until CreateArraysOfAllStepDates runs. The step-count properties
    ''' read their upper bounds, so they need that call first.
    ''' </summary>
    Private m_DatesOfAllSteps() As DateTime
    Private m_DatesOfAllPrimarySteps() As DateTime
    Private m_ThisStepInAllStepsIsPrimary() As Boolean

    Public Event StartDateChanged(sender As Object, e As FUTURESEventArgs)

#Region "loading data from datarow"
    ''' <summary>
    ''' Rebuilds the list from rows with EndDate, StepLengthUnit, PrimaryStepLength and
    ''' SubstepsPerPrimaryStep columns, in row order. An empty table leaves the existing entries
    ''' untouched.
    ''' </summary>
    Friend Sub ReadSpecificationsFromDataTable(Dt As DataTable)
        'reading from the result table which should have been sorted using CubicMetres as sort field
        If Dt.Rows.Count = 0 Then Exit Sub

        Specifications.Clear()
        Dim SpanToLastEntry As Timespan
        For R As Integer = 0 To Dt.Rows.Count - 1
            Dim aRow As DataRow = Dt.Rows(R)
            Dim ThisEndDate As Date = CType(aRow("EndDate"), Date)

            ' The first accepted row is measured from the set's StartDate, later rows from the end
            ' date of the last accepted entry. Rows whose end date is not strictly later are
            ' skipped, so end dates always increase.
            If R = 0 Or Specifications.Count = 0 Then
                SpanToLastEntry = ThisEndDate - StartDate
            Else
                SpanToLastEntry = ThisEndDate - Specifications.Last.EndDate
            End If
            If SpanToLastEntry.Ticks > 0 Then
                ' The constructor appends the new entry to Specifications. That is why the entry
                ' is added without an explicit Add and counts in the next row's comparison.
                Dim Tss As New TimeStepsSpecification(Me)
                Tss.EndDate = ThisEndDate

                ' The unit is stored as the enum member name, as written by
                ' WritePropertiesToDatabase, and parsed back. The setter below rejects any unit
                ' other than Day, Month or Year.
                Tss.StepLengthUnit = CType(CInt([Enum].Parse(GetType(DateInterval), CStr(aRow("StepLengthUnit")))), DateInterval)
                Tss.PrimaryStepLength = CDbl(aRow("PrimaryStepLength"))
                Tss.NumberOfSubstepsPerPrimaryStep = CInt(aRow("SubstepsPerPrimaryStep"))
            End If
        Next
    End Sub


    ''' <summary>
    ''' Replaces the target's entries with copies of these. StartDate is set before the entries are
    ''' created, and entries are copied in order. This matters because each new entry's EndDate
    ''' setter clamps to its StartDate, which depends on the target's start date and on the previous
    ''' copied entry. Setting StartDate may raise the target's StartDateChanged event.
    ''' </summary>
    Public Sub CopySettingTo(AnotherSetOfTSS As SetOfTimeStepsSpecifications)
        With AnotherSetOfTSS
            .Specifications.Clear()
            .StartDate = StartDate

            For Each tss As TimeStepsSpecification In Specifications
                Dim newTss As New TimeStepsSpecification(AnotherSetOfTSS)
                newTss.EndDate = tss.EndDate
                newTss.StepLengthUnit = tss.StepLengthUnit
                newTss.PrimaryStepLength = tss.PrimaryStepLength
                newTss.NumberOfSubstepsPerPrimaryStep = tss.NumberOfSubstepsPerPrimaryStep
            Next
        End With
    End Sub

#End Region

#Region "Writing data to database"
    ''' <summary>
    ''' Writes one TimeStepsSpecifications record per entry for the given run. The list must hold at
    ''' least one entry, since element 0 is read unconditionally.
    ''' </summary>
    Public Sub WritePropertiesToDatabase(Database As FUTUREDatabase, RunID As String)
        'sqlinsert takes care of parameter names incl. avoid annoying characters
        Dim NewDbAccess As New SqlInsertion(Database)
        Dim theSpecification As TimeStepsSpecification = Specifications(0)
        Dim PreviousEndDate As DateTime
        With NewDbAccess
            .TableName = "TimeStepsSpecifications"

            .AddField("Run", RunID, FutureDataType.ftString)
            PreviousEndDate = theSpecification.EndDate
            .AddField("EndDate", theSpecification.EndDate, FutureDataType.ftDate)
            .AddField("StepLengthUnit", theSpecification.StepLengthUnit.ToString, FutureDataType.ftString)
            .AddField("PrimaryStepLength", theSpecification.PrimaryStepLength, FutureDataType.ftdouble)
            .AddField("SubstepsPerPrimaryStep", theSpecification.NumberOfSubstepsPerPrimaryStep, FutureDataType.ftInteger)
            .SubmitSingleRecordImmediately()
            ' The same field set is reused: only the changing values are replaced before each
            ' submit, so the Run field carries over. Later entries are written only if their end
            ' date is strictly after the last one written, matching the filter used when reading
            ' back.
            For SpecIndex As Integer = 1 To Specifications.Count - 1
                theSpecification = Specifications(SpecIndex)
                If theSpecification.EndDate > PreviousEndDate Then
                    PreviousEndDate = theSpecification.EndDate
                    .ChangeValue("EndDate", theSpecification.EndDate)
                    .ChangeValue("StepLengthUnit", theSpecification.StepLengthUnit.ToString)
                    .ChangeValue("PrimaryStepLength", theSpecification.PrimaryStepLength)
                    .ChangeValue("SubstepsPerPrimaryStep", theSpecification.NumberOfSubstepsPerPrimaryStep)
                    .SubmitSingleRecordImmediately()
                End If
            Next
        End With
    End Sub


#End Region


    ''' <summary>
    ''' One span of the forecast, split into primary steps of PrimaryStepLength units and an equal
    ''' number of sub-steps within each primary step.
    ''' </summary>
    Public Class TimeStepsSpecification
        Private m_ParentSet As SetOfTimeStepsSpecifications

        Private m_StepLengthUnit As DateInterval = DateInterval.Month
        Private m_EndDate As Date
        Private m_PrimaryStepLength As Double = 1
        Private m_NumberOfSubstepsPerPrimaryStep As Integer = 1

        ''' <summary>
        ''' Built by CreateArraysOfAllStepDates. Element 0 of each array is the entry's StartDate.
        ''' </summary>
        Private m_DatesOfAllSteps() As DateTime
        Private m_ThisStepInAllStepsIsPrimary() As Boolean
        Private m_DatesOfPrimarySteps() As DateTime

        Public ReadOnly Property DatesOfAllSteps As DateTime()
            Get
                Return m_DatesOfAllSteps
            End Get
        End Property

        Public ReadOnly Property DatesOfPrimarySteps As DateTime()
            Get
                Return m_DatesOfPrimarySteps
            End Get
        End Property

        Public ReadOnly Property ThisStepInAllStepsIsPrimary As Boolean()
            Get
                Return m_ThisStepInAllStepsIsPrimary
            End Get
        End Property

        Public Property PrimaryStepLength As Double
            Get
                Return m_PrimaryStepLength
            End Get
            Set(value As Double)
                ' A zero or negative length would make GetUnroundedNumberOfPrimarySteps divide by
                ' zero or count backwards, so such values are rejected.
                If value <= 0 Then Throw New ApplicationException("Primary time step period must be greater than zero")
                m_PrimaryStepLength = value
            End Set
        End Property

        Public ReadOnly Property ParentSet As SetOfTimeStepsSpecifications
            Get
                Return m_ParentSet
            End Get
        End Property

        Public Property NumberOfSubstepsPerPrimaryStep As Integer
            Get
                Return m_NumberOfSubstepsPerPrimaryStep
            End Get
            Set(value As Integer)
                If value <= 0 Then Throw New ApplicationException("Number of sub-steps per primary step must be an integer greater than zero")
                m_NumberOfSubstepsPerPrimaryStep = value
            End Set
        End Property

        ''' <summary>
        ''' Registering with the parent here is what places the entry in the set. An entry cannot
        ''' exist outside a set's list.
        ''' </summary>
        Public Sub New(ParentSetOfSpecifications As SetOfTimeStepsSpecifications)
            m_ParentSet = ParentSetOfSpecifications
            m_ParentSet.Specifications.Add(Me)
        End Sub

        Public Property StepLengthUnit As DateInterval
            Get
                Return m_StepLengthUnit
            End Get
            Set(value As DateInterval)
                Select Case value
                    Case DateInterval.Year, DateInterval.Month, DateInterval.Day
                        m_StepLengthUnit = value
                    Case Else
                        Throw New ApplicationException("Period Unit must be Day, Month or Year")
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Derived from the entry's position in the parent list, so reordering or removing entries
        ''' changes it. An entry not in the list gets index -1, which this code does not handle.
        ''' </summary>
        Public ReadOnly Property StartDate As DateTime
            Get
                Dim intIndex As Integer = ParentSet.Specifications.IndexOf(Me)
                If intIndex = 0 Then
                    Return ParentSet.StartDate
                Else
                    Return ParentSet.Specifications(intIndex - 1).EndDate
                End If
            End Get
        End Property

        Public Property EndDate As Date
            Get
                'it's a set and only the last specification entry can become longer
                'but it can always become shorter
                Dim ThisEndDate As DateTime = m_EndDate
                ' The stored value is never reported earlier than the set's start date, so an
                ' unset (MinValue) end date reads as the set's StartDate.
                If ThisEndDate < ParentSet.StartDate Then ThisEndDate = ParentSet.StartDate
                Return ThisEndDate
            End Get
            Set(value As Date)
                ' An end date before this entry's start is raised to the start, giving a
                ' zero-length entry.
                If value < StartDate Then value = StartDate
                m_EndDate = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the stored end date unclamped and caps it at the set's EndDate, so steps past the
        ''' set's end are never generated.
        ''' </summary>
        Public ReadOnly Property EndDateOrSetEndDateIfEarlier As DateTime
            Get
                If m_EndDate < ParentSet.EndDate Then
                    Return m_EndDate
                Else
                    Return ParentSet.EndDate
                End If
            End Get
        End Property

        ''' <summary>
        ''' Builds this entry's step arrays. The primary-step count is rounded up unless the
        ''' fraction is under 0.05. Example, Day unit: 100 days at PrimaryStepLength 30 gives 3.33,
        ''' so 4 primary steps. With 3 sub-steps, all-steps indices run 0..12 and primary dates sit
        ''' at 0, 3, 6, 9, 12 (days 0, 30, 60, 90, 100). A count of 6.03 would give 6 steps, the
        ''' last one stretched to the end date.
        ''' </summary>
        Friend Sub CreateArraysOfAllStepDates()
            'Primary steps = main user defined time steps
            'steps defined purely to increase number of calculated points are called "sub-steps"
            'e.g. we might want to four points (sub-steps) per user specified time step
            'all steps = sub-steps + primary steps

            Dim NumberOfPsUb As Integer   'UBound for all primary steps array

            Dim UnroundedNumberOfPrimarySteps As Double = GetUnroundedNumberOfPrimarySteps()
            If UnroundedNumberOfPrimarySteps - Int(UnroundedNumberOfPrimarySteps) < 0.05 Then
                NumberOfPsUb = CInt(Int(UnroundedNumberOfPrimarySteps))
            Else
                NumberOfPsUb = CInt(Int(UnroundedNumberOfPrimarySteps) + 1)
            End If

            ' The all-steps upper bound is the primary count times sub-steps; primary steps sit at
            ' every multiple of NumberOfSubstepsPerPrimaryStep.
            Dim NumberOfElements As Integer = NumberOfPsUb * NumberOfSubstepsPerPrimaryStep

            ' With no steps, every array has just element 0, holding StartDate.
            If NumberOfElements < 0 Then NumberOfElements = 0
            ReDim m_DatesOfAllSteps(NumberOfElements)
            ReDim m_ThisStepInAllStepsIsPrimary(NumberOfElements)
            ReDim m_DatesOfPrimarySteps(NumberOfPsUb)

            m_DatesOfAllSteps(0) = StartDate
            m_DatesOfPrimarySteps(0) = StartDate
            m_ThisStepInAllStepsIsPrimary(0) = True
            Dim AllStepIndex As Integer
            Dim PrimaryStepIndex As Integer
            Dim PreviousAllStepsIndex As Integer

            For PrimaryStepIndex = 1 To NumberOfPsUb
                PreviousAllStepsIndex = (PrimaryStepIndex - 1) * NumberOfSubstepsPerPrimaryStep
                AllStepIndex = PrimaryStepIndex * NumberOfSubstepsPerPrimaryStep
                m_ThisStepInAllStepsIsPrimary(AllStepIndex) = True
                ' The final primary step always lands exactly on the capped end date, whether the
                ' rounding shortened or stretched it.
                If PrimaryStepIndex = NumberOfPsUb Then
                    m_DatesOfAllSteps(AllStepIndex) = EndDateOrSetEndDateIfEarlier
                Else
                    Dim StepSize As Double = PrimaryStepLength * PrimaryStepIndex
                    Select Case StepLengthUnit
                        Case DateInterval.Day
                            m_DatesOfAllSteps(AllStepIndex) = StartDate.AddDays(StepSize)
                        Case DateInterval.Month
                            ' Month and year steps are always measured from StartDate with the
                            ' whole multiple, not added step by step, so rounding does not build
                            ' up across steps.
                            m_DatesOfAllSteps(AllStepIndex) = Utilities.AddMonthsWithFraction(StartDate, StepSize)
                        Case DateInterval.Year
                            m_DatesOfAllSteps(AllStepIndex) = Utilities.AddYearWithFraction(StartDate, StepSize)
                    End Select
                End If
                m_DatesOfPrimarySteps(PrimaryStepIndex) = m_DatesOfAllSteps(AllStepIndex)
                'StepSize in days is the same for all iterations in the following loop 
                If NumberOfSubstepsPerPrimaryStep > 1 Then
                    ' Sub-steps split each primary step evenly in calendar days. Example: a step
                    ' from day 90 to day 100 with 3 sub-steps adds days 93.33 and 96.67.
                    Dim StepSize As Double = (m_DatesOfAllSteps(AllStepIndex) - m_DatesOfAllSteps(PreviousAllStepsIndex)).TotalDays / CDbl(NumberOfSubstepsPerPrimaryStep)
                    For SubstepIndex = 1 To NumberOfSubstepsPerPrimaryStep - 1
                        m_DatesOfAllSteps(PreviousAllStepsIndex + SubstepIndex) = m_DatesOfAllSteps(PreviousAllStepsIndex).AddDays(SubstepIndex * StepSize)
                    Next
                End If

            Next
        End Sub

        ''' <summary>
        ''' The upper bound equals the number of steps, because element 0 holds the start date
        ''' rather than a step.
        ''' </summary>
        Public ReadOnly Property NumberOfPrimarySteps As Integer
            Get
                Return m_DatesOfPrimarySteps.GetUpperBound(0)
            End Get
        End Property

        Public ReadOnly Property NumberOfAllSteps As Integer
            Get
                Return m_DatesOfAllSteps.GetUpperBound(0)
            End Get
        End Property

        ''' <summary>
        ''' Primary-step count as a fraction. It is 0 when the capped end is not after the start;
        ''' otherwise it is the span in the entry's unit divided by PrimaryStepLength. Month spans
        ''' use whole years times 12 plus Utilities.MonthWithFraction differences.
        ''' </summary>
        Private Function GetUnroundedNumberOfPrimarySteps() As Double
            Dim UnroundedNumberOfSteps As Double
            Dim FirstDate As Date = StartDate
            Dim EndDate As Date = EndDateOrSetEndDateIfEarlier
            If EndDate <= FirstDate Then
                Return 0
            Else
                Select Case StepLengthUnit
                    Case DateInterval.Day
                        Dim SSAsTimespan As TimeSpan = EndDate - FirstDate
                        UnroundedNumberOfSteps = SSAsTimespan.TotalDays
                    Case DateInterval.Month
                        UnroundedNumberOfSteps = 12 * (EndDate.Year - FirstDate.Year) + Utilities.MonthWithFraction(EndDate) - Utilities.MonthWithFraction(FirstDate)
                    Case DateInterval.Year
                        UnroundedNumberOfSteps = Utilities.YearWithFraction(EndDate) - Utilities.YearWithFraction(FirstDate)
                End Select
                Return UnroundedNumberOfSteps / PrimaryStepLength
            End If
        End Function
    End Class

    Public Property StartDate As DateTime
        Get
            Return m_StartDate
        End Get
        Set(value As DateTime)
            ' Dates before 1 Jan 1900 are rejected. The event fires only when the value actually
            ' changes, and its sender is Nothing.
            If value < New Date(1900, 1, 1) Then Throw New ApplicationException("Start date cannot be before 1 Jan 1900")
            If m_StartDate <> value Then
                m_StartDate = value
                RaiseEvent StartDateChanged(Nothing, New FUTURESEventArgs())
            End If
        End Set
    End Property


    ''' <summary>
    ''' An unset value (MinValue) falls back to the last entry's EndDate, which needs a non-empty
    ''' list. A set value not after StartDate is replaced by StartDate plus five years.
    ''' </summary>
    Public Property EndDate As DateTime
        'this value is only a reference value
        Get
            If m_EndDate > DateTime.MinValue Then
                If m_EndDate > m_StartDate Then
                    Return m_EndDate
                Else
                    Return m_StartDate.AddYears(5)
                End If
            Else
                Return Specifications.Last.EndDate
            End If
        End Get
        Set(value As DateTime)
            ' The stored value is kept as given. The last entry's end date is moved, longer or
            ' shorter, only when the new value is after that entry's start.
            m_EndDate = value
            Dim lastSpec As TimeStepsSpecification = Specifications.Last
            If value > lastSpec.StartDate Then lastSpec.EndDate = value
        End Set
    End Property

    Public ReadOnly Property DatesOfAllSteps As DateTime()
        Get
            Return m_DatesOfAllSteps
        End Get
    End Property

    Public ReadOnly Property DatesOfAllPrimarySteps As DateTime()
        Get
            Return m_DatesOfAllPrimarySteps
        End Get
    End Property

    Public ReadOnly Property ThisStepInAllStepsIsPrimary As Boolean()
        Get
            Return m_ThisStepInAllStepsIsPrimary
        End Get
    End Property

    Public ReadOnly Property Specifications As List(Of TimeStepsSpecification)
        Get
            Return m_Specifications
        End Get
    End Property

    Public ReadOnly Property NumberOfAllSteps As Integer
        Get
            Return m_DatesOfAllSteps.GetUpperBound(0)
        End Get
    End Property

    Public ReadOnly Property NumberOfPrimarySteps As Integer
        Get
            Return m_DatesOfAllPrimarySteps.GetUpperBound(0)
        End Get
    End Property

    ''' <summary>
    ''' Builds every entry's arrays first, then joins them into the set-wide arrays. Slot 0 gets the
    ''' set's StartDate and each entry's element 0 is skipped. Example: entries with 12 and 8
    ''' all-steps give a set array with upper bound 20.
    ''' </summary>
    Public Sub CreateArraysOfAllStepDates()

        Dim NumberOfAllStepsInTable As Integer
        Dim NumberOfPrimaryStepsInTable As Integer
        For Each Tss As TimeStepsSpecification In Specifications
            Tss.CreateArraysOfAllStepDates()
            NumberOfAllStepsInTable = NumberOfAllStepsInTable + Tss.NumberOfAllSteps
            NumberOfPrimaryStepsInTable = NumberOfPrimaryStepsInTable + Tss.NumberOfPrimarySteps
        Next

        ' Upper bounds are the sums of the entries' step counts, so only one extra slot (index 0)
        ' is added for the shared start date.
        ReDim m_DatesOfAllSteps(NumberOfAllStepsInTable)
        ReDim m_ThisStepInAllStepsIsPrimary(NumberOfAllStepsInTable)
        ReDim m_DatesOfAllPrimarySteps(NumberOfPrimaryStepsInTable)
        m_DatesOfAllSteps(0) = StartDate
        m_ThisStepInAllStepsIsPrimary(0) = True
        m_DatesOfAllPrimarySteps(0) = StartDate
        Dim FullArrayCounter As Integer
        Dim PrimaryStepCounter As Integer
        For Each ss As TimeStepsSpecification In Specifications
            ' Copying starts at index 1 because each entry's element 0 is its StartDate. For the
            ' first entry that is the set's StartDate, already in slot 0, and for later ones it is
            ' the previous entry's EndDate.
            For StepIndex = 1 To ss.NumberOfAllSteps
                FullArrayCounter += 1
                m_DatesOfAllSteps(FullArrayCounter) = ss.DatesOfAllSteps(StepIndex)
                m_ThisStepInAllStepsIsPrimary(FullArrayCounter) = ss.ThisStepInAllStepsIsPrimary(StepIndex)
            Next
            For StepIndex = 1 To ss.NumberOfPrimarySteps
                PrimaryStepCounter += 1
                m_DatesOfAllPrimarySteps(PrimaryStepCounter) = ss.DatesOfPrimarySteps(StepIndex)
            Next

        Next

    End Sub
End Class
