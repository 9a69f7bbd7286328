Imports System.ComponentModel

''' <summary>
''' The production model of a well segment or reservoir in one scenario: which kind of model sets
''' its rates (decline curves, a table, its reservoir's model or a constant PI) and the models of
''' each kind, of which only the one chosen by ProductionModelType is used.
''' </summary>
Public Class ProductionModel

    Public Enum ProductionModelTypes
        <Description("None")> None
        <Description("Decline")> Decline
        <Description("Table")> Table
        <Description("Gas decline")> GasOnly
        <Description("Reservoir")> Reservoir
        <Description("Constant PI")> ConstantPI
    End Enum

    ''' <summary>How the gas produced with an oil-water decline is found.</summary>
    Public Enum GasOptionsWithDecline
        <Description("Free gas-liquid ratio trend")> FglrTrend
        <Description("GOR trend")> GorTrend
        <Description("Gas decline model")> DeclineModel
    End Enum

    ''' <summary>How the decline parameters are found.</summary>
    Public Enum DeclineFitOptions
        <Description("User specifies parameters")> UserSpecifiesParameters
        <Description("Auto-fit to historical data")> AutoFitHistoricalData
        <Description("Auto-fit to well-test data")> AutoFitWellTestData
    End Enum

    Private m_Parent As EntityInScenario
    Private m_ProductionModelType As ProductionModelTypes = ProductionModelTypes.None
    Private m_OilWaterDeclineModel As DeclineModel_OilWater
    Private m_GasDeclineModel As DeclineModel_Gas
    Private m_FGLRmodel As FGLRmodel
    Private m_TableFromProfile As TableFromDbProfile
    Private m_AdjTable As AdjustableTable
    Private m_TableIsAdjustable As Boolean
    Private m_AutoFitFailed As Boolean
    Public DeclineFitOption As DeclineFitOptions = DeclineFitOptions.UserSpecifiesParameters
    Public GasOptionWithDecline As GasOptionsWithDecline = GasOptionsWithDecline.FglrTrend
    ''' <summary>
    ''' Set when the data or settings an auto-fit depends on have changed; cleared by the fit.
    ''' </summary>
    Public AutoFitWouldNeedRefreshing As Boolean = True

    ''' <param name="Parent_ScenarioEntity">The WellProperties or ReservoirProperties owning the model.</param>
    Public Sub New(Parent_ScenarioEntity As EntityInScenario)
        m_Parent = Parent_ScenarioEntity
        m_OilWaterDeclineModel = New DeclineModel_OilWater(Me)
        m_GasDeclineModel = New DeclineModel_Gas(Me)
        m_FGLRmodel = New FGLRmodel(Me)
        m_TableFromProfile = New TableFromDbProfile(Me)
        m_AdjTable = New AdjustableTable(Me)
        ' The FGLR gas table (see ChartGasRateFromCumulative) is rebuilt after a change to the declines or the trend.
        AddHandler m_OilWaterDeclineModel.ParametersChanged, Sub(s, e) m_FGLRmodel.SetOldProdGasXyFnToNothing()
        AddHandler m_FGLRmodel.ParametersChanged, Sub(s, e) m_FGLRmodel.SetOldProdGasXyFnToNothing()
    End Sub

#Region "Parents"
    Public ReadOnly Property ParentAsScenarioEntity As EntityInScenario
        Get
            Return m_Parent
        End Get
    End Property
    Public ReadOnly Property ParentAsSource As IProductionSource
        Get
            Return DirectCast(m_Parent, IProductionSource)
        End Get
    End Property
    Public ReadOnly Property ParentMsEntity As EntityInModelWithForecastProfile
        Get
            Return DirectCast(m_Parent.ModelEntity, EntityInModelWithForecastProfile)
        End Get
    End Property
    Private ReadOnly Property ParentWell As Well
        Get
            Return TryCast(m_Parent.ModelEntity, Well)
        End Get
    End Property
    ''' <summary>The reservoir properties this model draws on: its own, or those of the well's reservoir in the same scenario.</summary>
    Public ReadOnly Property AncestorReservoirProperties As ReservoirProperties
        Get
            If TypeOf m_Parent Is ReservoirProperties Then Return DirectCast(m_Parent, ReservoirProperties)
            Return DirectCast(ParentWell.ParentReservoir(m_Parent.ParentScenario), ReservoirProperties)
        End Get
    End Property
    Public ReadOnly Property NetworkType As NetworkTypeList
        Get
            If ParentWell Is Nothing Then Return NetworkTypeList.ftProduction
            Return ParentWell.ParentNetwork.NetworkType
        End Get
    End Property
    Public ReadOnly Property IncrementalProfile As Boolean
        Get
            Return ParentWell IsNot Nothing AndAlso ParentWell.IsIncrementalProfile
        End Get
    End Property
#End Region

#Region "Time and units"
    ''' <summary>Fraction of calendar time the well produces (1 for a reservoir).</summary>
    Public ReadOnly Property Uptime As Double
        Get
            If TypeOf m_Parent Is WellProperties Then Return DirectCast(m_Parent, WellProperties).Uptime
            Return 1.0
        End Get
    End Property
    ''' <summary>Uptime when the decline charts show production per calendar day, else 1.</summary>
    Public ReadOnly Property FactorToConvertFromOperatingDayRateToChartRate As Double
        Get
            If ParentMsEntity.ParentModel.UseProdPerCalDayInDeclineChart Then Return Uptime
            Return 1.0
        End Get
    End Property
    Public ReadOnly Property PredictionStartDate As Date
        Get
            Return ParentMsEntity.ParentModel.StartDate
        End Get
    End Property
    Public Function OperatingDaysSincePredictionStart(ForecastOADate As Double) As Double
        Return (ForecastOADate - PredictionStartDate.ToOADate) * Uptime
    End Function
#End Region

#Region "Models"
    Public Property ProductionModelType As ProductionModelTypes
        Get
            Return m_ProductionModelType
        End Get
        Set(value As ProductionModelTypes)
            If value <> m_ProductionModelType Then
                m_ProductionModelType = value
                AutoFitWouldNeedRefreshing = True
            End If
        End Set
    End Property
    Public ReadOnly Property OilWaterDeclineModel As DeclineModel_OilWater
        Get
            Return m_OilWaterDeclineModel
        End Get
    End Property
    Public ReadOnly Property GasDeclineModel As DeclineModel_Gas
        Get
            Return m_GasDeclineModel
        End Get
    End Property
    Public ReadOnly Property FGLRmodel As FGLRmodel
        Get
            Return m_FGLRmodel
        End Get
    End Property
    Public ReadOnly Property TableFromProfile As TableFromDbProfile
        Get
            Return m_TableFromProfile
        End Get
    End Property
    Public ReadOnly Property AdjTable As AdjustableTable
        Get
            Return m_AdjTable
        End Get
    End Property
    ''' <summary>The table in use: the adjustable one or the one read from a stored profile.</summary>
    Public ReadOnly Property Table As TableModel
        Get
            If m_TableIsAdjustable Then Return m_AdjTable
            Return m_TableFromProfile
        End Get
    End Property
    Public ReadOnly Property TableIsAdjustable As Boolean
        Get
            Return m_TableIsAdjustable
        End Get
    End Property
    ''' <summary>
    ''' Switches between the adjustable table and the profile table; with CopyCurrentTable the
    ''' table now used starts from the one used so far.
    ''' </summary>
    Public Sub SetIsAdjustable(IsAdjustable As Boolean, Optional CopyCurrentTable As Boolean = True)
        If IsAdjustable = m_TableIsAdjustable Then Return
        Dim OldTable As TableModel = Table
        m_TableIsAdjustable = IsAdjustable
        If CopyCurrentTable AndAlso Not OldTable.NoDataAvailable Then OldTable.CopySettingsTo(Table)
        AutoFitWouldNeedRefreshing = True
    End Sub
    ''' <summary>True when the oil-water decline, not a table or reservoir, sets the rates.</summary>
    Public ReadOnly Property UsingDecline As Boolean
        Get
            Return m_ProductionModelType = ProductionModelTypes.Decline OrElse m_ProductionModelType = ProductionModelTypes.GasOnly
        End Get
    End Property
    Public ReadOnly Property UsingGasDecline As Boolean
        Get
            Return m_ProductionModelType = ProductionModelTypes.GasOnly OrElse (m_ProductionModelType = ProductionModelTypes.Decline AndAlso GasOptionWithDecline = GasOptionsWithDecline.DeclineModel)
        End Get
    End Property
    ''' <summary>The fluid whose cumulative drives the model.</summary>
    Public ReadOnly Property PrimaryFluid As TableIndexVariables
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline : Return TableIndexVariables.ftOil
                Case ProductionModelTypes.GasOnly : Return TableIndexVariables.ftProdGas
                Case ProductionModelTypes.Table
                    Select Case Table.IndexVariable
                        Case TableIndexVariables.ftOADate, TableIndexVariables.ftOperatingDays
                        Case Else : Return Table.IndexVariable
                    End Select
                Case ProductionModelTypes.Reservoir
                    If m_Parent IsNot AncestorReservoirProperties Then Return AncestorReservoirProperties.ProductionModel.PrimaryFluid
            End Select
            Select Case NetworkType
                Case NetworkTypeList.ftWaterInjection : Return TableIndexVariables.ftInjectionWater
                Case NetworkTypeList.ftGasInjection : Return TableIndexVariables.ftInjectionGas
                Case Else : Return TableIndexVariables.ftFluid
            End Select
        End Get
    End Property
#End Region

#Region "Cumulatives and rates"
    ''' <summary>Largest cumulative oil the model can reach.</summary>
    Public ReadOnly Property ModelCumOilUpperBound As Double
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline : Return OilWaterDeclineModel.PrimaryDeclineModel.URwithCutOff(OilWaterDeclineModel.PrimaryDeclineModel.CutOff)
                Case ProductionModelTypes.GasOnly
                    GasDeclineModel.MoveToPointOnCurves_CumHC(GasDeclineModel.URwithCutOff(GasDeclineModel.CutOff))
                    Return GasDeclineModel.CumOil
                Case ProductionModelTypes.Table : Return Table.CumOilUpperBound
                Case ProductionModelTypes.Reservoir : Return AncestorReservoirProperties.ProductionModel.ModelCumOilUpperBound
                Case Else : Return ParentAsSource.CumOilAtPredStart
            End Select
        End Get
    End Property
    ''' <summary>Largest cumulative produced gas the model can reach.</summary>
    Public ReadOnly Property ModelCumProdGasUpperBound As Double
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline
                    If GasOptionWithDecline = GasOptionsWithDecline.DeclineModel Then Return GasDeclineModel.URwithCutOff(GasDeclineModel.CutOff)
                    OilWaterDeclineModel.MoveToPointOnCurves_CumHC(ModelCumOilUpperBound)
                    Return OilWaterDeclineModel.CumProdGasFromGorTrend
                Case ProductionModelTypes.GasOnly : Return GasDeclineModel.URwithCutOff(GasDeclineModel.CutOff)
                Case ProductionModelTypes.Table : Return Table.CumProdGasUpperBound
                Case ProductionModelTypes.Reservoir : Return AncestorReservoirProperties.ProductionModel.ModelCumProdGasUpperBound
                Case Else : Return ParentAsSource.CumProdGasAtPredStart
            End Select
        End Get
    End Property
    Public Function CumulativeOilAtPredictionEnd() As Double
        Return ModelCumOilUpperBound
    End Function
    Public Function CumulativeProdGasAtPredictionEnd() As Double
        Return ModelCumProdGasUpperBound
    End Function
    ''' <summary>Cumulative oil at the model's present point in the calculation.</summary>
    Public ReadOnly Property CumulativeOilForCurrentValueOfIndexVariable As Double
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline : Return OilWaterDeclineModel.PrimaryDeclineModel.CumHydrocarbon
                Case ProductionModelTypes.GasOnly : Return GasDeclineModel.CumOil
                Case ProductionModelTypes.Table : Return Table.CumulativeOil()
                Case Else : Return ParentAsSource.CumOilAtPredStart
            End Select
        End Get
    End Property
    ''' <summary>Cumulative produced gas at the model's present point in the calculation.</summary>
    Public ReadOnly Property CumulativeProdGasForCurrentValueOfIndexVariable As Double
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline
                    If GasOptionWithDecline = GasOptionsWithDecline.DeclineModel Then Return GasDeclineModel.CumHydrocarbon
                    Return OilWaterDeclineModel.CumProdGasFromGorTrend
                Case ProductionModelTypes.GasOnly : Return GasDeclineModel.CumHydrocarbon
                Case ProductionModelTypes.Table : Return Table.CumulativeProdGas()
                Case Else : Return ParentAsSource.CumProdGasAtPredStart
            End Select
        End Get
    End Property

    ''' <summary>Oil rate per operating day the model gives at prediction start (NaN where the rate is not the model's).</summary>
    Public ReadOnly Property PotentialOilRateAtPredictionStart As Double
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline
                    OilWaterDeclineModel.MoveToPointOnCurves_CumHC(ParentAsSource.CumOilAtPredStart)
                    Return OilWaterDeclineModel.HydrocarbonRate
                Case ProductionModelTypes.GasOnly
                    GasDeclineModel.MoveToPointOnCurves_CumHC(ParentAsSource.CumProdGasAtPredStart)
                    Return GasDeclineModel.HydrocarbonRate * GasDeclineModel.Cgr
                Case ProductionModelTypes.Table
                    If Table.NoDataAvailable Then Return 0.0
                    Return Table.OilRateFromOilCumulative(ParentAsSource.CumOilAtPredStart)
                Case ProductionModelTypes.Reservoir : Return AncestorReservoirProperties.ProductionModel.PotentialOilRateAtPredictionStart
                Case Else : Return Double.NaN
            End Select
        End Get
    End Property
    ''' <summary>Produced-gas rate per operating day the model gives at prediction start.</summary>
    Public ReadOnly Property PotentialGasRateAtPredictionStart As Double
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline
                    If GasOptionWithDecline = GasOptionsWithDecline.DeclineModel Then
                        GasDeclineModel.MoveToPointOnCurves_CumHC(ParentAsSource.CumProdGasAtPredStart)
                        Return GasDeclineModel.HydrocarbonRate
                    End If
                    OilWaterDeclineModel.MoveToPointOnCurves_CumHC(ParentAsSource.CumOilAtPredStart)
                    If GasOptionWithDecline = GasOptionsWithDecline.GorTrend Then Return OilWaterDeclineModel.HydrocarbonRate * OilWaterDeclineModel.Gor
                    Return FGLRmodel.FGLR * OilWaterDeclineModel.LiquidRate + AncestorReservoirProperties.CurrentSolutionGOR * OilWaterDeclineModel.HydrocarbonRate
                Case ProductionModelTypes.GasOnly
                    GasDeclineModel.MoveToPointOnCurves_CumHC(ParentAsSource.CumProdGasAtPredStart)
                    Return GasDeclineModel.HydrocarbonRate
                Case ProductionModelTypes.Table
                    If Table.NoDataAvailable Then Return 0.0
                    Return Table.ProdGasRateFromProdGasCumulative(ParentAsSource.CumProdGasAtPredStart)
                Case ProductionModelTypes.Reservoir : Return AncestorReservoirProperties.ProductionModel.PotentialGasRateAtPredictionStart
                Case Else : Return Double.NaN
            End Select
        End Get
    End Property
    ''' <summary>Water rate per operating day the model gives at prediction start (liquid less oil; gas models by WGR).</summary>
    Public ReadOnly Property PotentialWaterRateAtPredictionStart As Double
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline
                    OilWaterDeclineModel.MoveToPointOnCurves_CumHC(ParentAsSource.CumOilAtPredStart)
                    Return OilWaterDeclineModel.LiquidRate - OilWaterDeclineModel.HydrocarbonRate
                Case ProductionModelTypes.GasOnly
                    GasDeclineModel.MoveToPointOnCurves_CumHC(ParentAsSource.CumProdGasAtPredStart)
                    Return GasDeclineModel.HydrocarbonRate * GasDeclineModel.Wgr
                Case ProductionModelTypes.Table
                    If Table.NoDataAvailable Then Return 0.0
                    Return Table.LiquidRateFromCumulativeOil(ParentAsSource.CumOilAtPredStart) - Table.OilRateFromOilCumulative(ParentAsSource.CumOilAtPredStart)
                Case ProductionModelTypes.Reservoir : Return AncestorReservoirProperties.ProductionModel.PotentialWaterRateAtPredictionStart
                Case Else : Return Double.NaN
            End Select
        End Get
    End Property
    Public ReadOnly Property PotentialInjectionWaterRateAtPredictionStart As Double
        Get
            If m_ProductionModelType <> ProductionModelTypes.Table OrElse Table.NoDataAvailable Then Return Double.NaN
            Return Table.InjWaterRateFromInjWaterCumulative(ParentAsSource.CumWaterInjAtPredStart)
        End Get
    End Property
    Public ReadOnly Property PotentialInjectionGasRateAtPredictionStart As Double
        Get
            If m_ProductionModelType <> ProductionModelTypes.Table OrElse Table.NoDataAvailable Then Return Double.NaN
            Return Table.InjGasRateFromInjGasCumulative(ParentAsSource.CumGasInjAtPredStart)
        End Get
    End Property
    ''' <summary>Oil plus produced gas as barrels of oil equivalent.</summary>
    Public ReadOnly Property BoePotentialRateAtPredictionStart As Double
        Get
            Return PotentialOilRateAtPredictionStart + ParentMsEntity.ParentModel.BoePerKscfProdGas * PotentialGasRateAtPredictionStart
        End Get
    End Property
#End Region

#Region "Chart functions"
    ' The interactive decline charts plot these against a cumulative or a date. Rates are per
    ' chart day (see FactorToConvertFromOperatingDayRateToChartRate), ratios as the model holds
    ' them; NaN where the model gives none.

    ''' <summary>Smallest cumulative oil the model covers (the start of its declines or table).</summary>
    Public ReadOnly Property ModelCumOilLowerBound As Double
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline : Return OilWaterDeclineModel.CumHydrocarbonAtStartOfFullyDefinedRange
                Case ProductionModelTypes.GasOnly
                    GasDeclineModel.MoveToPointOnCurves_CumHC(GasDeclineModel.CumHydrocarbonAtPlateauStart)
                    Return GasDeclineModel.CumOil
                Case ProductionModelTypes.Table : Return Table.CumOilLowerBound
                Case ProductionModelTypes.Reservoir : Return AncestorReservoirProperties.ProductionModel.ModelCumOilLowerBound
                Case Else : Return ParentAsSource.CumOilAtPredStart
            End Select
        End Get
    End Property
    ''' <summary>Smallest cumulative produced gas the model covers (an FGLR trend is tabulated from prediction start).</summary>
    Public ReadOnly Property ModelCumProdGasLowerBound As Double
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline
                    If UsingGasDecline Then Return GasDeclineModel.CumHydrocarbonAtPlateauStart
                    If GasOptionWithDecline = GasOptionsWithDecline.FglrTrend Then Return ParentAsSource.CumProdGasAtPredStart
                    OilWaterDeclineModel.MoveToPointOnCurves_CumHC(ModelCumOilLowerBound)
                    Return OilWaterDeclineModel.CumProdGasFromGorTrend
                Case ProductionModelTypes.GasOnly : Return GasDeclineModel.CumHydrocarbonAtPlateauStart
                Case ProductionModelTypes.Table : Return Table.CumProdGasLowerBound
                Case ProductionModelTypes.Reservoir : Return AncestorReservoirProperties.ProductionModel.ModelCumProdGasLowerBound
                Case Else : Return ParentAsSource.CumProdGasAtPredStart
            End Select
        End Get
    End Property
    ''' <summary>Cumulative liquid where the model ends (at CumulativeOilAtPredictionEnd).</summary>
    Public Function CumulativeLiquidAtPredictionEnd() As Double
        Select Case m_ProductionModelType
            Case ProductionModelTypes.Decline
                OilWaterDeclineModel.MoveToPointOnCurves_CumHC(CumulativeOilAtPredictionEnd)
                Return OilWaterDeclineModel.PrimaryDeclineModel.CumulativeLiquid
            Case ProductionModelTypes.GasOnly
                GasDeclineModel.MoveToPointOnCurves_CumHC(GasDeclineModel.URwithCutOff(GasDeclineModel.CutOff))
                Return GasDeclineModel.CumulativeLiquid
            Case ProductionModelTypes.Table : Return Table.CumLiquidUpperBound
            Case ProductionModelTypes.Reservoir : Return AncestorReservoirProperties.ProductionModel.CumulativeLiquidAtPredictionEnd
            Case Else : Return ParentAsSource.CumLiquidAtPredStart
        End Select
    End Function
    ''' <summary>Earliest date the model's declines (or table) are defined from; prediction start for other models.</summary>
    Public ReadOnly Property EarliestDateForDeclineStart As Date
        Get
            Dim D As Date = PredictionStartDate
            If m_ProductionModelType = ProductionModelTypes.Decline Then D = OilWaterDeclineModel.DateOfStartOfFullyDefinedRange
            If UsingGasDecline Then
                GasDeclineModel.MoveToPointOnCurves_CumHC(GasDeclineModel.CumHydrocarbonAtPlateauStart)
                If m_ProductionModelType = ProductionModelTypes.GasOnly OrElse GasDeclineModel.DateOfCurrentPointOnCurve < D Then D = GasDeclineModel.DateOfCurrentPointOnCurve
            End If
            If m_ProductionModelType = ProductionModelTypes.Table AndAlso Not Table.NoDataAvailable Then D = Date.FromOADate(Table.OADateLowerBound)
            If m_ProductionModelType = ProductionModelTypes.Reservoir Then D = AncestorReservoirProperties.ProductionModel.EarliestDateForDeclineStart
            Return D
        End Get
    End Property
    ''' <summary>The settings that decide which adjustable points a chart line gets; a change makes the charts rebuild them.</summary>
    Public ReadOnly Property ProductionModelSettingsSummary As String
        Get
            Return String.Join(";", m_ProductionModelType, m_TableIsAdjustable, DeclineFitOption, GasOptionWithDecline, OilWaterDeclineModel.LiquidCalculationType)
        End Get
    End Property
    Public ReadOnly Property OilParameterSummaryDisplayString As String
        Get
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline : Return OilWaterDeclineModel.ParameterSummaryDisplayString
                Case ProductionModelTypes.GasOnly : Return GasDeclineModel.CondensateParameterSummaryDisplayString
                Case ProductionModelTypes.Reservoir : If m_Parent IsNot AncestorReservoirProperties Then Return AncestorReservoirProperties.ProductionModel.OilParameterSummaryDisplayString
            End Select
            Return ""
        End Get
    End Property
    Public ReadOnly Property GasParameterSummaryDisplayString As String
        Get
            If UsingGasDecline Then Return GasDeclineModel.ParameterSummaryDisplayString
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline
                    If GasOptionWithDecline = GasOptionsWithDecline.GorTrend Then Return OilWaterDeclineModel.GasFromGorTrendParameterSummaryDisplayString
                    Return FGLRmodel.ParameterSummaryDisplayString(ParentMsEntity.ParentModel.Units = "Metric")
                Case ProductionModelTypes.Reservoir : If m_Parent IsNot AncestorReservoirProperties Then Return AncestorReservoirProperties.ProductionModel.GasParameterSummaryDisplayString
            End Select
            Return ""
        End Get
    End Property

    Public Function ChartOilRateFromCumulative(CumOil As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.OilRateFromOilCumulative(CumOil), Function(R) R.ChartOilRateFromCumulative(CumOil), Function() MoveToCumOil(CumOil), AddressOf OilRateHere)
    End Function
    Public Function ChartLiquidRateFromCumulativeOil(CumOil As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.LiquidRateFromCumulativeOil(CumOil), Function(R) R.ChartLiquidRateFromCumulativeOil(CumOil), Function() MoveToCumOil(CumOil), Function() OilRateHere() + WaterRateHere())
    End Function
    Public Function ChartGasRateFromCumulative(CumProdGas As Double) As Double
        If m_ProductionModelType = ProductionModelTypes.Decline AndAlso GasOptionWithDecline = GasOptionsWithDecline.FglrTrend Then Return FactorToConvertFromOperatingDayRateToChartRate * FGLRmodel.ProdGasRateAsFnOfProdGasCum.f(CumProdGas)
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.ProdGasRateFromProdGasCumulative(CumProdGas), Function(R) R.ChartGasRateFromCumulative(CumProdGas), Function() MoveToCumProdGas(CumProdGas), AddressOf GasRateHere)
    End Function
    Public Function ChartInjectionWaterRateFromCumulative(CumInjWater As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.InjWaterRateFromInjWaterCumulative(CumInjWater), Function(R) R.ChartInjectionWaterRateFromCumulative(CumInjWater), Nothing, Nothing)
    End Function
    Public Function ChartInjectionGasRateFromCumulative(CumInjGas As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.InjGasRateFromInjGasCumulative(CumInjGas), Function(R) R.ChartInjectionGasRateFromCumulative(CumInjGas), Nothing, Nothing)
    End Function

    Public Function OilCutFromCumulative(CumOil As Double) As Double
        Return ChartValue(Function() 1.0 - Table.WaterCutFromCumulative(CumOil), Function(R) R.OilCutFromCumulative(CumOil), Function() MoveToCumOil(CumOil), Function() OilRateHere() / (OilRateHere() + WaterRateHere()))
    End Function
    Public Function WaterCutFromCumulative(CumOil As Double) As Double
        Return 1.0 - OilCutFromCumulative(CumOil)
    End Function
    Public Function WaterOilRatioFromCumulative(CumOil As Double) As Double
        Dim OilCut As Double = OilCutFromCumulative(CumOil)
        Return (1.0 - OilCut) / OilCut
    End Function
    Public Function PGORFromCumulativeOil(CumOil As Double) As Double
        Return ChartValue(Function() Table.PGORFromCumulativeOil(CumOil), Function(R) R.PGORFromCumulativeOil(CumOil), Function() MoveToCumOil(CumOil), Function() GasRateHere() / OilRateHere())
    End Function
    Public Function CGRFromCumulativeProdGas(CumProdGas As Double) As Double
        Return ChartValue(Function() Table.CgrFromCumulativeProdGas(CumProdGas), Function(R) R.CGRFromCumulativeProdGas(CumProdGas), Function() MoveToCumProdGas(CumProdGas), Function() OilRateHere() / GasRateHere())
    End Function
    Public Function WGRFromCumulativeProdGas(CumProdGas As Double) As Double
        Return ChartValue(Function() Table.WgrFromCumulativeProdGas(CumProdGas), Function(R) R.WGRFromCumulativeProdGas(CumProdGas), Function() MoveToCumProdGas(CumProdGas), Function() WaterRateHere() / GasRateHere())
    End Function
    ''' <summary>Free gas-liquid ratio at a cumulative liquid: the FGLR trend, or else (gas less solution gas) per liquid.</summary>
    Public Function FGLRfromCumLiquid(CumulativeLiquid As Double) As Double
        If m_ProductionModelType = ProductionModelTypes.Decline AndAlso GasOptionWithDecline = GasOptionsWithDecline.FglrTrend Then Return FglrTrendAt(CumulativeLiquid)
        Return ChartValue(Function() Table.FGLRfromCumLiquid(CumulativeLiquid), Function(R) R.FGLRfromCumLiquid(CumulativeLiquid), Function() MoveToCumLiquid(CumulativeLiquid),
                          Function() (GasRateHere() - ParentAsSource.CurrentSolutionGOR * OilRateHere()) / (OilRateHere() + WaterRateHere()))
    End Function

    Public Function ChartOilRateFromOADate(OADate As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.OilRateFromOADate(OADate), Function(R) R.ChartOilRateFromOADate(OADate), Function() MoveToDate(OADate), AddressOf OilRateHere)
    End Function
    Public Function ChartGasRateFromOADate(OADate As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.GasRateFromOADate(OADate), Function(R) R.ChartGasRateFromOADate(OADate), Function() MoveToDate(OADate), AddressOf GasRateHere)
    End Function
    Public Function ChartWaterRateFromOADate(OADate As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.WaterRateFromOADate(OADate), Function(R) R.ChartWaterRateFromOADate(OADate), Function() MoveToDate(OADate), AddressOf WaterRateHere)
    End Function
    Public Function ChartLiquidRateFromOADate(OADate As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.LiquidRateFromOADate(OADate), Function(R) R.ChartLiquidRateFromOADate(OADate), Function() MoveToDate(OADate), Function() OilRateHere() + WaterRateHere())
    End Function
    Public Function ChartInjectionWaterRateFromOADate(OADate As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.InjectionWaterRateFromOADate(OADate), Function(R) R.ChartInjectionWaterRateFromOADate(OADate), Nothing, Nothing)
    End Function
    Public Function ChartInjectionGasRateFromOADate(OADate As Double) As Double
        Return FactorToConvertFromOperatingDayRateToChartRate * ChartValue(Function() Table.InjectionGasRateFromOADate(OADate), Function(R) R.ChartInjectionGasRateFromOADate(OADate), Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Sets the FGLR trend from its three points on the FGLR chart (breakthrough start, middle,
    ''' end). Where no trend passes through all three, only the dragged point's parameter is set.
    ''' </summary>
    Public Sub AdjustFGLR(CumLiquidVals() As Double, FGLRVals() As Double, IndexOfPointBeingDragged As Integer)
        With FGLRmodel
            If .SetParametersFromThreePoints(FGLRVals(0), FGLRVals(1), FGLRVals(2), CumLiquidVals(0), CumLiquidVals(1), CumLiquidVals(2)) Then Return
            Try
                Select Case IndexOfPointBeingDragged
                    Case 0 : .GasBreakThroughStart = CumLiquidVals(0) : .InitialFGLR = FGLRVals(0)
                    Case 1 : .SetHalfLifeFromPoint(FGLRVals(1), CumLiquidVals(1))
                    Case 2 : .SetEquilFGLRFromPoint(FGLRVals(2), CumLiquidVals(2))
                End Select
            Catch ex As ApplicationException
            End Try
        End With
    End Sub

    ''' <summary>
    ''' One chart value: from the table, from the reservoir's model, or from the declines once
    ''' MoveTo has put them at the point (MoveTo False or Nothing: the declines give none).
    ''' </summary>
    Private Function ChartValue(FromTable As Func(Of Double), FromReservoir As Func(Of ProductionModel, Double), MoveTo As Func(Of Boolean), FromDeclines As Func(Of Double)) As Double
        Select Case m_ProductionModelType
            Case ProductionModelTypes.Table : If Not Table.NoDataAvailable Then Return FromTable()
            Case ProductionModelTypes.Reservoir : If m_Parent IsNot AncestorReservoirProperties Then Return FromReservoir(AncestorReservoirProperties.ProductionModel)
            Case ProductionModelTypes.Decline, ProductionModelTypes.GasOnly : If MoveTo IsNot Nothing AndAlso MoveTo() Then Return FromDeclines()
        End Select
        Return Double.NaN
    End Function
    ''' <summary>Puts the declines in use at a cumulative oil, a gas decline beside an oil decline at the same date.</summary>
    Private Function MoveToCumOil(CumOil As Double) As Boolean
        If m_ProductionModelType = ProductionModelTypes.GasOnly Then
            GasDeclineModel.MoveToPointOnCurves_CumOil(CumOil)
        Else
            OilWaterDeclineModel.MoveToPointOnCurves_CumHC(CumOil)
            If UsingGasDecline Then GasDeclineModel.MoveToPointOnCurves_Date(OilWaterDeclineModel.DateOfCurrentPointOnCurve)
        End If
        Return True
    End Function
    ''' <summary>The same at a cumulative produced gas; False for an FGLR trend, which gives no position from the gas.</summary>
    Private Function MoveToCumProdGas(CumProdGas As Double) As Boolean
        If UsingGasDecline Then
            GasDeclineModel.MoveToPointOnCurves_CumHC(CumProdGas)
            If m_ProductionModelType = ProductionModelTypes.Decline Then OilWaterDeclineModel.MoveToPointOnCurves_Date(GasDeclineModel.DateOfCurrentPointOnCurve)
            Return True
        End If
        If GasOptionWithDecline = GasOptionsWithDecline.FglrTrend Then Return False
        OilWaterDeclineModel.MoveToPointOnCurves_CumGasUsingGorTrend(CumProdGas)
        Return True
    End Function
    Private Function MoveToCumLiquid(CumLiquid As Double) As Boolean
        If m_ProductionModelType = ProductionModelTypes.GasOnly Then
            GasDeclineModel.MoveToPointOnCurves_CumLiquid(CumLiquid)
            Return True
        End If
        OilWaterDeclineModel.PrimaryDeclineModel.MoveToPointOnCurves_CumLiquid(CumLiquid)
        Return MoveToCumOil(OilWaterDeclineModel.PrimaryDeclineModel.CumHydrocarbon)
    End Function
    Private Function MoveToDate(OADate As Double) As Boolean
        If m_ProductionModelType = ProductionModelTypes.Decline Then OilWaterDeclineModel.MoveToPointOnCurves_Date(Date.FromOADate(OADate))
        If UsingGasDecline Then GasDeclineModel.MoveToPointOnCurves_Date(Date.FromOADate(OADate))
        Return True
    End Function
    ''' <summary>Rates per operating day at the declines' present point.</summary>
    Private Function OilRateHere() As Double
        If m_ProductionModelType = ProductionModelTypes.GasOnly Then Return GasDeclineModel.HydrocarbonRate * GasDeclineModel.Cgr
        Return OilWaterDeclineModel.HydrocarbonRate
    End Function
    Private Function WaterRateHere() As Double
        If m_ProductionModelType = ProductionModelTypes.GasOnly Then Return GasDeclineModel.HydrocarbonRate * GasDeclineModel.Wgr
        Return OilWaterDeclineModel.LiquidRate - OilWaterDeclineModel.HydrocarbonRate
    End Function
    Private Function GasRateHere() As Double
        If UsingGasDecline Then Return GasDeclineModel.HydrocarbonRate
        With OilWaterDeclineModel
            If GasOptionWithDecline = GasOptionsWithDecline.GorTrend Then Return .HydrocarbonRate * .Gor
            Return FglrTrendAt(.PrimaryDeclineModel.CumulativeLiquid) * .LiquidRate + ParentAsSource.CurrentSolutionGOR * .HydrocarbonRate
        End With
    End Function
    ''' <summary>The FGLR trend's ratio at a cumulative liquid: initial up to breakthrough, then halving its gap to equilibrium every half-life.</summary>
    Private Function FglrTrendAt(CumulativeLiquid As Double) As Double
        With FGLRmodel
            If CumulativeLiquid <= .GasBreakThroughStart Then Return .InitialFGLR
            Dim Equilibrium As Double = .GetActualEquilFGLR
            If .GasBreakThroughHalfLife <= 0 Then Return Equilibrium
            Return Equilibrium + (.InitialFGLR - Equilibrium) * 0.5 ^ ((CumulativeLiquid - .GasBreakThroughStart) / .GasBreakThroughHalfLife)
        End With
    End Function
#End Region

#Region "Calculation"
    ''' <summary>Puts the models at the cumulatives of prediction start before a calculation.</summary>
    Public Sub InitialiseIndexVariables()
        With ParentAsSource
            OilWaterDeclineModel.MoveToPointOnCurves_CumHC(.CumOilAtPredStart)
            GasDeclineModel.MoveToPointOnCurves_CumHC(.CumProdGasAtPredStart)
        End With
        If m_ProductionModelType = ProductionModelTypes.Table AndAlso Not Table.NoDataAvailable Then Table.ValueOfIndexVariable = Table.StartValue
        If m_ProductionModelType = ProductionModelTypes.Decline AndAlso GasOptionWithDecline = GasOptionsWithDecline.FglrTrend Then FGLRmodel.UpdateFGLR(OilWaterDeclineModel.PrimaryDeclineModel.CumulativeLiquidFromStartOfPlateau)
    End Sub

    ''' <summary>
    ''' Moves the models on over the time step ending at TimeIndex: the cumulative each follows
    ''' advances by the parent's production in the step over ReservesMultiplier (the models'
    ''' cumulatives are those without it, as Well.AllocateInfillAcceleratedUR reads them).
    ''' </summary>
    Friend Sub UpdateIndexVariables(TimeIndex As Integer, ReservesMultiplier As Double)
        With ParentMsEntity.ResultsProfile
            Dim Inc = Function(A As DatabaseProductionProfile.RateAndCumulativeArray()) A.Sum(Function(C) C.Cumulative(TimeIndex) - C.Cumulative(TimeIndex - 1)) / ReservesMultiplier
            Select Case m_ProductionModelType
                Case ProductionModelTypes.Decline
                    OilWaterDeclineModel.MoveToPointOnCurves_CumHC(CumulativeOilForCurrentValueOfIndexVariable + Inc({ .Oil}))
                    If UsingGasDecline Then GasDeclineModel.MoveToPointOnCurves_CumHC(GasDeclineModel.CumHydrocarbon + Inc({ .ProdGas}))
                    If GasOptionWithDecline = GasOptionsWithDecline.FglrTrend Then FGLRmodel.UpdateFGLR(OilWaterDeclineModel.PrimaryDeclineModel.CumulativeLiquidFromStartOfPlateau)
                Case ProductionModelTypes.GasOnly : GasDeclineModel.MoveToPointOnCurves_CumHC(GasDeclineModel.CumHydrocarbon + Inc({ .ProdGas}))
                Case ProductionModelTypes.Table
                    If Table.NoDataAvailable Then Return
                    Select Case Table.IndexVariable
                        Case TableIndexVariables.ftOperatingDays : Table.ValueOfIndexVariable += .CumulativeOperatingDays(TimeIndex) - .CumulativeOperatingDays(TimeIndex - 1)
                        Case TableIndexVariables.ftOil : Table.ValueOfIndexVariable += Inc({ .Oil})
                        Case TableIndexVariables.ftProdGas : Table.ValueOfIndexVariable += Inc({ .ProdGas})
                        Case TableIndexVariables.ftWater : Table.ValueOfIndexVariable += Inc({ .Water})
                        Case TableIndexVariables.ftLiquid : Table.ValueOfIndexVariable += Inc({ .Oil, .Water})
                        Case TableIndexVariables.ftFluid : Table.ValueOfIndexVariable += Inc({ .Oil, .Water, .ProdGas})
                        Case TableIndexVariables.ftInjectionWater : Table.ValueOfIndexVariable += Inc({ .InjectionWater})
                        Case TableIndexVariables.ftInjectionGas : Table.ValueOfIndexVariable += Inc({ .InjectionGas})
                    End Select
            End Select
        End With
    End Sub

    ''' <summary>An injection well cannot use production declines: it is given a constant PI.</summary>
    Public Sub EnsureSuitableForNetwork()
        If NetworkType <> NetworkTypeList.ftProduction AndAlso UsingDecline Then ProductionModelType = ProductionModelTypes.ConstantPI
    End Sub

    ''' <summary>Re-reads the profile table when the spectre it comes from has been updated.</summary>
    Public Sub RefreshDataFromUpdatedSpectreIfNecessary(IdOfUpdatedSpectre As String)
        If Not m_TableIsAdjustable AndAlso m_TableFromProfile.RunID = IdOfUpdatedSpectre Then
            m_TableFromProfile.RunID = "" : m_TableFromProfile.RunID = IdOfUpdatedSpectre ' drops the cached curves
            AutoFitWouldNeedRefreshing = True
        End If
    End Sub

    ''' <summary>Scales the decline models, e.g. to anonymise a model.</summary>
    Friend Sub Annonymize(Multiplier As Double)
        OilWaterDeclineModel.CutModel.Annonymize(Multiplier)
        OilWaterDeclineModel.RateModel.Annonymize(Multiplier)
        GasDeclineModel.Annonymize(Multiplier)
    End Sub
#End Region

#Region "Auto-fit"
    Public ReadOnly Property UsesAutoFit As Boolean
        Get
            Return UsingDecline AndAlso DeclineFitOption <> DeclineFitOptions.UserSpecifiesParameters
        End Get
    End Property
    Public ReadOnly Property AutoFitFailed As Boolean
        Get
            Return UsesAutoFit AndAlso m_AutoFitFailed
        End Get
    End Property
    Friend Sub AutoFitFailed_ReadFromDatabase(Value As Boolean)
        m_AutoFitFailed = Value
    End Sub
    Public ReadOnly Property AutoFitStatusString As String
        Get
            If Not UsesAutoFit Then Return ""
            If AutoFitFailed Then Return "AUTO-FIT FAILED - parameters as last set" & vbLf
            Return "AUTO-FITTED to " & If(DeclineFitOption = DeclineFitOptions.AutoFitWellTestData, "well tests", "history") & vbLf
        End Get
    End Property

    ''' <summary>
    ''' Fits the declines in use (and their subsidiary trends) to the measured data when the fit
    ''' option asks for it and something has changed since the last fit.
    ''' </summary>
    Public Sub AutoFitDeclinesNowIfNecessary()
        If Not UsesAutoFit OrElse Not AutoFitWouldNeedRefreshing Then Return
        AutoFitWouldNeedRefreshing = False
        Dim Fitted As Boolean = True
        If m_ProductionModelType = ProductionModelTypes.Decline Then
            With OilWaterDeclineModel
                Fitted = FitDecline(.PrimaryDeclineModel)
                If Fitted AndAlso .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then Fitted = FitDecline(.RateModel)
                If Fitted AndAlso .LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then .AutoFitLiquidTrend()
                If Fitted AndAlso GasOptionWithDecline = GasOptionsWithDecline.GorTrend Then .AutoFitGorTrend()
            End With
        End If
        If Fitted AndAlso UsingGasDecline Then
            Fitted = FitDecline(GasDeclineModel)
            If Fitted AndAlso m_ProductionModelType = ProductionModelTypes.GasOnly Then GasDeclineModel.AutoFitCgrWgrTrends()
        End If
        m_AutoFitFailed = Not Fitted
    End Sub
    Private Shared Function FitDecline(Decline As DeclineModel) As Boolean
        If Decline.GetArray_MeasuredCumulative Is Nothing Then Return False
        Decline.AutoFit()
        Return True
    End Function
#End Region

    ''' <summary>Copies the model type, options and every sub-model to another production model.</summary>
    Public Sub CopySettingsTo(Another As ProductionModel)
        Another.ProductionModelType = ProductionModelType
        Another.DeclineFitOption = DeclineFitOption
        Another.GasOptionWithDecline = GasOptionWithDecline
        Another.OilWaterDeclineModel.CopyAllValuesFromAnotherModel(OilWaterDeclineModel)
        Another.GasDeclineModel.CopyAllValuesFromAnotherModel(GasDeclineModel)
        FGLRmodel.CopySettings(Another.FGLRmodel)
        Another.SetIsAdjustable(TableIsAdjustable, False)
        TableFromProfile.CopySettingsTo(Another.TableFromProfile)
        AdjTable.CopySettingsTo(Another.AdjTable)
        Another.AutoFitWouldNeedRefreshing = True
    End Sub

    Friend Sub Delete()
        OilWaterDeclineModel.Delete()
        GasDeclineModel.Dispose()
        m_TableFromProfile.Delete()
        m_AdjTable.Delete()
        m_Parent = Nothing
    End Sub

End Class
