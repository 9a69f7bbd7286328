Imports System.ComponentModel

Public Module Constants
	''' <summary>
	''' Sentinel text for a parameter that has no valid value. Code that compares against it
	''' must match this exact string.
	''' </summary>
	Public Const INVALIDPARAMETER As String = "#NA"
	Public Const PleaseContactEvvezoMessage As String = "Please contact Contoso Support - tel +44 20 7946 0000 or email future@contoso.example. "
	''' <summary>
	''' One standard atmosphere in psia. Converted with ftPSItoBAR it gives 14.6959488 ×
	''' 0.06894757 ≈ 1.01325 bar.
	''' </summary>
	Public Const ATMOSPHERIC_PRESSURE As Double = 14.6959488   'psia
	'This constant is used when a method needs to return the 'missing' checksum value for when it returns nothing.
	'This value was generated using Guid.newGuid() so that it's a unique string that should never be used
	Friend Const STRING_FOR_NO_VALUE As String = "{EE06C4D4-3DC5-4FE2-9049-A841F683A5EF}"
	''' <summary>
	''' The fallback value of 5000 is used when no preferred maximum is given.
	''' </summary>
	Public Const DefaultWellMaxLiftGas As Double = 5000.0# 'Default Preferred Max Lift-gas Rate (Mscf/d)

	''' <summary>
	''' This constant and ftSTBtoM3 are reciprocals: 6.2898224 × 0.158987 ≈ 1.0000. If one is
	''' changed, change the other or round trips will drift.
	''' </summary>
	Public Const ftM3toSTB As Double = 6.2898224 'Approximate Conversion factor for 1 m3 to STB
	Public Const ftSTBtoM3 As Double = 0.158987 'Approximate Conversion  factor for 1 STB to m3
	Public Const ftM3toKSCF As Double = 0.035315 ''Approximate Conversion factor for 1 m3 to scf
	''' <summary>
	''' This is 1000 × ftM3toKSCF (1000 × 0.035315 = 35.315). Keep the two in step.
	''' </summary>
	Public Const ftKM3toKSCF As Double = 35.315 'Approximate Conversion factor for 1000 m3 to mscf
	Public Const ftKSCFtoM3 As Double = 28.31657936 'Approximate Conversion  factor  for  1 mscf/d to m3/d
	''' <summary>
	''' This is ftKSCFtoM3 / 1000 (28.31657936 / 1000).
	''' </summary>
	Public Const ftKSCFtoKM3 As Double = 0.02831657936 'Approximate Conversion  factor  for  1 mscf/d to km3/d
	Public Const ftBARtoPSI As Double = 14.503774 'Approximate Conversion  factor from bar  to psi 
	Public Const ftPSItoBAR As Double = 0.06894757 'Approximate Conversion  factor from psi to bar 
	''' <summary>
	''' This is the reciprocal of ftM3perM3toKSCFperSTB: 1 / 0.0056146259 ≈ 178.106. The km3
	''' form below is this value / 1000.
	''' </summary>
	Public Const ftKSCFperSTBtoM3perM3 As Double = 178.1062562 'Approximate Conversion  factor from scf/STB to m3/m3
	Public Const ftKSCFperSTBtoKM3perM3 As Double = 0.1781062562 'Approximate Conversion  factor from Mscf/STB to km3/m3
	Public Const ftM3perM3toKSCFperSTB As Double = 0.0056146259 'Approximate Conversion factor  from m3/m3 to Mscf/STB
	''' <summary>
	''' This has the same value as ftKSCFperSTBtoKM3perM3. It is the reciprocal of
	''' ftSTBperKSCFtoM3perKM3: 0.1781062562 × 5.6146259 ≈ 1.0000.
	''' </summary>
	Public Const ftM3perKM3toSTBperKSCF As Double = 0.1781062562 'Approximate Conversion  factor from m3/Mm3 to STB/Mscf
	Public Const ftSTBperKSCFtoM3perKM3 As Double = 5.6146259 'Approximate Conversion factor from  STB/Mscf  to  m3/Mm3

	''' <summary>
	''' Cumulatives use slots 0 to 5 and rates per operating day use 6 to 11. The block order is
	''' oil, gas, water, lift-gas, injection-gas, injection-water.
	''' </summary>
	Public Const OIL_CUM as Integer = 0 'Integer index for the cumulative oil field units
	Public Const GAS_CUM as Integer = 1 'Integer index for the cumulative gas field units
	Public Const WATER_CUM as Integer = 2 'Integer index for the cumulative water field units
	Public Const LIFTGAS_CUM as Integer = 3 'Integer index for the cumulative lift-gas field units
	Public Const INJECTIONGAS_CUM as Integer = 4 'Integer index for the cumulative injection-gas field units
	Public Const INJECTIONWATER_CUM as Integer = 5 'Integer index for the cumulative injection-water field units
	Public Const OIL_RPD as Integer = 6 'Integer index for the rate per operating day oil field units
	Public Const GAS_RPD as Integer = 7 'Integer index for the rate per operating day gas field units
	Public Const WATER_RPD as Integer = 8 'Integer index for the rate per operating day water field units
	Public Const LIFTGAS_RPD as Integer = 9 'Integer index for the rate per operating day lift-gas field units
	Public Const INJECTIONGAS_RPD as Integer = 10 'Integer index for the rate per operating day injection-gas field units
	Public Const INJECTIONWATER_RPD as Integer = 11 'Integer index for the rate per operating day injection-water field units
	''' <summary>
	''' Metric indexes repeat the field-unit values one for one. An array indexed by either set
	''' has the same slot layout, so the two sets must be renumbered together.
	''' </summary>
	Public Const OIL_CUM_MET as Integer = 0 'Integer index for the cumulative oil metric units
	Public Const GAS_CUM_MET as Integer = 1 'Integer index for the cumulative gas metric units
	Public Const WATER_CUM_MET as Integer = 2 'Integer index for the cumulative water  metric units
	Public Const LIFTGAS_CUM_MET as Integer = 3 'Integer index for the cumulative lift-gas metric units
	Public Const INJECTIONGAS_CUM_MET as Integer = 4 'Integer index for the cumulative injection-gas metric units
	Public Const INJECTIONWATER_CUM_MET as Integer = 5 'Integer index for the cumulative injection-water metric units
	Public Const OIL_RPD_MET as Integer = 6 'Integer index for the rate per operating day oil metric units
	Public Const GAS_RPD_MET as Integer = 7 'Integer index for the rate per operating day gas metric units
	Public Const WATER_RPD_MET as Integer = 8 'Integer index for the rate per operating day water metric units
	Public Const LIFTGAS_RPD_MET as Integer = 9 'Integer index for the rate per operating day lift-gas metric units
	Public Const INJECTIONGAS_RPD_MET as Integer = 10 'Integer index for the rate per operating day injection-gas metric units
	Public Const INJECTIONWATER_RPD_MET as Integer = 11 'Integer index for the rate per operating day injection-water metric units
End Module

Public Module profileColumnNames
	Public Const Name As String = "Name"
	Public Const DatePoint As String = "DatePoint"
	Public Const Oil As String = "Oil"
	Public Const Gas As String = "Gas"
	Public Const Water As String = "Water"
	Public Const LiftGas As String = "LiftGas"
	Public Const InjectionGas As String = "InjectionGas"
	Public Const InjectionWater As String = "InjectionWater"
	Public Const OperatingDays As String = "OperatingDays"
	Public Const ReservoirOrInPressure As String = "ReservoirOrInPressure"
	Public Const OutPressure As String = "OutPressure"
End Module

''' <summary>
''' Values are implicit (0 up) and follow declaration order. Inserting a member shifts every
''' later value.
''' </summary>
Public Enum FutureDataType
	ftString
	ftMemo
	ftdouble
	ftBoolean
	ftInteger
	ftDate
	ftAutoNumber
	ftBinaryLargeObject
End Enum
Public Enum FlowRateType
	''' <summary>
	''' The Description attribute carries the display text. The enum name itself is not shown.
	''' </summary>
	<[Description]("Rate per Operating Day")> RatePerOperatingDay

	<[Description]("Rate per Calendar Day")> RatePerCalendarDay
End Enum
Public Enum ScenarioOptions
	ApplyToSingleScenario 'Override the parameter that was modified
	ApplyToAllScenarios 'Propagate modification to all scenarios (appear as blank in GUI)
	ApplyToScenariosInData
End Enum

''' <summary>
''' Values are explicit and leave gaps (3, 4, 8 and 9 unused). Do not renumber, or every
''' consumer of these numbers shifts.
''' </summary>
Public Enum ImageIndexForDbItem
	Folder = 0
	Model = 1
	Spectre = 2
	UserGroup = 5
	Asset = 6
	HistoricalOrWellTestSpectre = 7
       Scenario = 10
       Forecast = 11
       Unknown = 12
       Spreadsheet = 13
       Image = 14
       Pipeline = 15
       AutoImport = 16
   End Enum

Public Enum LogEntryTypes
	Information
	Invalid_Input
	Calculation_Warning
	Calculation_Problem
	Calculation_Error
	Input_Error
	ErrorMessage
	Bug
End Enum
   ''' <summary>
   ''' Messaging framework used for message icons to Progress Log
   ''' </summary>
   Public Enum FTR_MessageIcon
       None
       Information
       Exclamation
       Critical
   End Enum
Public Enum LicenceLevels
	None
	Community
	Professional
	Enterprise
	Developer
	SAW
End Enum

Public Enum GasCompositionCorrelation
	ft2004MeltarixOML123 = 1
End Enum
''' <summary>
''' This is a bit field, so each member must be a distinct power of two.
''' </summary>
<Flags>
   Public Enum DBCumulativeTypes
	None = 0
	Oil = 1
	Gas = 2
	Water = 4
	LiftGas = 8
	InjectionGas = 16
	InjectionWater = 32
	OperatingDays = 64
       ProductionGas = 128
       ''' <summary>
       ''' All is 255, the OR of every flag. A new flag must also be added here.
       ''' </summary>
       All = Oil Or Gas Or Water Or LiftGas Or InjectionGas Or InjectionWater Or OperatingDays Or ProductionGas
End Enum

<Flags>
Public Enum DBRunOpenOverrides
	None = 0
	ContinueWithIncompleteData = 1
	OpenNewerFormatModel = 2
	ContinueWhenErrorsEncountered = 4
       ''' <summary>
       ''' FullOverride is 7, the OR of the three overrides. A new override must also be added
       ''' here.
       ''' </summary>
       FullOverride = ContinueWithIncompleteData Or OpenNewerFormatModel Or ContinueWhenErrorsEncountered
End Enum

   Public Enum DatabaseType
       ftMicrosoftJet ' Microsoft Jet - Obsolete from 5.7.34
       ftMicrosoftSQLServer ' Microsoft SQL Server
       ftOracle 'Oracle
       ftUnknown ' Unknown - used for ExcelFiles
       ftSqlServerCompact 'SqlCompact from 5.7.34
       ftVistaDb 'VistaDb from 5.7.34
       ftSQLite 'SQLite from 6.5.2
   End Enum

   Public Enum DatabaseTableIndexing
       ftNone = 0
       ftSimpleOrPartOfIndexOrientedTable = 1
       ftClusteredIndexOrPartOfIndexOrientedTable = 2
       ftSimpleOnly = 3
       ftClusteredOrSimple = 4
   End Enum

Public Enum ParameterSpecification
	<[Description]("User specified")> UserSpecified

	<[Description]("Honor last prior historical")> HonorLastPriorHistorical

	<[Description]("Honor last prior well-test")> HonorLastPriorWellTest
End Enum

   ''' <summary>
   ''' Numbering starts at 1, so an uninitialised value (0) is not a member.
   ''' </summary>
   Public Enum StartUpPreferences
       NewRun = 1
       MostRecentDatabase = 2
       MostRecentRun = 3
       EmptyMainForm = 4
   End Enum

   Public Enum RunStartUpItems
       WellApprovalManager
       Reservoirs
       Networks
   End Enum

   ''' <summary>
   ''' These are explicit values 0 to 3. Keep them fixed so that a stored number maps to the same
   ''' solver.
   ''' </summary>
   Public Enum LinearSolvers
       EvvezoSimplex = 0
       HighsSimplex = 1
       HighsInteriorPoint = 2
       ProrityListEmulator = 3
   End Enum

   Public Enum DiagramMapTypes
       Unknown = 0
       Reservoirs = 1
       ProductionNetwork = 2
       GasInjectionNetwork = 3
       WaterInjectionNetwork = 4
   End Enum

   Public Enum TextPositions
       ''' <summary>
       ''' The empty Description gives Unassigned blank display text.
       ''' </summary>
       <[Description]("")> Unassigned = 0
       Inside = 1
       Bottom = 2
       Top = 3
       Left = 4
       Right = 5
   End Enum

   Public Enum NetworkTypeList
       ftProduction = 0
       ''' <summary>
       ''' Injection networks use negative values and production uses 0. Compare by member, not by
       ''' ordering.
       ''' </summary>
       ftWaterInjection = -1
       ftGasInjection = -2
   End Enum
   ' This is used for Parent/Step Child assignment maps and network line drawing
Public Enum FprFlowType
	Pipe = 0
	Reservoir = 1
	Manifold = 2
	LiftGasBhp = 3
	LiftGasOilRate = 4
   End Enum

Public Enum DataSourceTypes
	Simulation
	ExcelFile
	DataTable
	Database
	Unknown
End Enum

   Public Enum UdfTypes
       Gas
       Liquid
       Other
   End Enum

#Region "Enums for Project Engine"
   ''' <summary>
   ''' Values are implicit (0 up), so declaration order fixes them.
   ''' </summary>
   Public Enum ProductionDataTypes
       Cumulative
       ProductionInTimePeriod
       RatePerCalendarDay
End Enum

Public Enum WorkItemConstraintTypes
	''' <summary>
	''' These ordinals are implicit. The trailing comments only hold while no member is inserted
	''' or reordered.
	''' </summary>
	AsSoonAsPossible ' 0
	AsLateAsPossible ' 1

	'Constraint type is used in conjunction with constraint date.
	'The precedence is: if constraint date is nothing then the 1st item is picked,
	'otherwise, use constraint type day combined with constraint date.
	MustStartOn ' 2
	MustFinishOn ' 3
	StartNoEarlierThan ' 4
	StartNoLaterThan ' 5
	FinishNoEarlierThan ' 6
	FinishNoLaterThan ' 7
   End Enum
#End Region

Public Enum ForecastOutputOptions

	ToDatabaseAndMemory
	OnlyToDatabase
	OnlyToMemory

End Enum

'If the dependent variable is below any of the limits then 
'go to stop case (bottom-up search)
Public Enum TableIndexVariables
	''' <summary>
	''' Numbering starts at 1, so 0 is not a valid variable.
	''' </summary>
	ftOADate = 1
	ftOil = 2
	ftProdGas = 3
	ftWater = 4
	ftFluid = 5
	ftLiquid = 6
	ftInjectionGas = 7
	ftInjectionWater = 8
	ftOperatingDays = 9
End Enum

Public Enum RegistryRootKey
	ftHKEY_CURRENT_USER = 0
	ftHKEY_CLASSES_ROOT = 1
	ftHKEY_LOCAL_MACHINE = 2
	ftHKEY_USERS = 3
End Enum

Public Enum PhysicalQuantityList
	''' <summary>
	''' Numbering starts at 1 with no gaps up to 20. New quantities must take new numbers.
	''' </summary>
	ftPressure = 1
	ftLiquidRate = 2
	ftLiquidCumulative = 3
	ftGasRate = 4
	ftGasCumulative = 5
	ftGOR = 6
	ftLiquidProdIndex = 7
       ftLength = 8
       ftOilDensity = 9
       ftOther = 10
       ftGasProdIndex = 11
	ftTemperature = 12
	ftDelOilDensityDelOil = 13
	ftCGR = 14
	ftInverseLiquid = 15
	ftInverseGas = 16
	ftGpp_A = 17
	ftGpp_F = 18
	ftPressurePerLiquidRate = 19
	ftPressurePerGasRate = 20
   End Enum

   Public Enum UnitsSystem
       ''' <summary>
       ''' There is no 0 member, so a default-initialised value is neither metric nor field.
       ''' </summary>
       ftMetric = 1
       ftField = 2
   End Enum

Public Enum CutCopyStates
	ftNothing
	ftCut
	ftCopy
End Enum

''' <summary>
''' The numbering leaves 4 to 8 unused. Enabled (10) is the highest value, and
''' ShutInForCurrentTimestep (9) sits just below it.
''' </summary>
Public Enum NodeStates
	Disabled = 0
       AncestorDisabled = 1
       ''' <summary>
       ''' Abandoned node after impact calculation
       ''' </summary>
       Abandoned = 2
       ''' <summary>
       ''' Temporary State During Network Impact calculation (All Impacted nodes of the case are left in this state before new IMPACT and/or OLD shut-in cards are used in Impact calculation)
       ''' </summary>
       AbandonedInImpactCalculation = 3
       ShutInForCurrentTimestep = 9
	Enabled = 10
   End Enum

   Public Enum OverwriteOrCreateCopyStates
       Unspecified
       Overwrite
       CreateCopy
   End Enum

   Public Enum ftrBrowserMode
       Open
       SaveAs
   End Enum
