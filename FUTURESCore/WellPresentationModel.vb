' Exposes one well's inputs to the user interface as bindable properties. Values stored in field
' units on the Well (ModelEntity) and its scenario WellProperties (ScenarioEntity) become GUI-unit
' strings, and edited strings are parsed back. Enum-backed settings travel as description text
' through EnumDescriptorUtilities, and text that does not parse is dropped. Most getters and
' setters first test the production model type, the liquid calculation type, the gas option or a
' data-source option, returning "#NA" or "" for fields that do not apply and ignoring writes to
' them. ValidateAndRefresh raises any technical UR not above the prediction-start cumulative, then
' asks the production model to adapt and refit.
Option Explicit On

''' <summary>
''' ModelEntity and ScenarioEntity are read through Me, so they come from NodePresentationModel. A
''' new field normally follows the same shape: read a field-unit Double through
''' ConvertFromFieldToGuiUnitsString, and write it through ConvertFromGuiStringToFieldUnits with the
''' same physical quantity.
''' </summary>
Public Class WellPresentationModel
       Inherits NodePresentationModel
       ''' <summary>
       ''' Casts ModelEntity to Well on every access. CType raises InvalidCastException if the
       ''' entity is some other reference type, so this presentation model only works over a Well.
       ''' </summary>
       Private ReadOnly Property MyWell As Well
           Get
               Return CType(Me.ModelEntity, Well)
           End Get
       End Property
       ''' <summary>
       ''' Casts ScenarioEntity to WellProperties on every access. Scenario-dependent inputs such as
       ''' the production model and pressure limits live here. Flags, cumulatives and network links
       ''' are read from MyWell instead.
       ''' </summary>
       Private ReadOnly Property MyWellProperties As WellProperties
           Get
               Return CType(Me.ScenarioEntity, WellProperties)
           End Get
       End Property
       ''' <summary>
       ''' Reads and writes the same Well flag as IsInStochasticReserves further down, so the two
       ''' names always show the same state.
       ''' </summary>
       Public Property IsIncludedStochasticReserves As Boolean
           Get
               Return MyWell.InStochasticReserves
           End Get
           Set(value As Boolean)
               MyWell.InStochasticReserves = value
           End Set
       End Property
       ''' <summary>
       ''' Shares its backing flag with IsInStochasticRates, so a write through either name is
       ''' visible through the other.
       ''' </summary>
       Public Property IsIncludedInStochasticRates As Boolean
           Get
               Return MyWell.InStochasticRates
           End Get
           Set(value As Boolean)
               MyWell.InStochasticRates = value
           End Set
       End Property
       ''' <summary>
       ''' The on-stream date shown to the user is the scenario's TerminationDate, read with no
       ''' condition.
       ''' </summary>
       Public Property DateOnStream As Date
           Get
               Return MyWellProperties.TerminationDate
           End Get
           Set(value As Date)
               ' Edits are dropped when the well has historical production at run start or belongs
               ' to an activity group. The getter still returns the stored date in those cases, so
               ' the field displays a value that cannot change.
               If MyWell.HistoricalProductionExistsAtRunStart OrElse MyWell.ActivityGroup IsNot Nothing Then
               Else
                   MyWellProperties.TerminationDate = value
               End If
           End Set
       End Property
       ''' <summary>
       ''' These two ramp-up values, and the count and multiplier properties further down, convert
       ''' as PhysicalQuantityList.ftOther in both directions. No range check is made here, so any
       ''' number the converter returns is stored.
       ''' </summary>
       Public Property RampUpDuration As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.RampUpDuration, PhysicalQuantityList.ftOther)
           End Get
           Set(value As String)
               MyWellProperties.RampUpDuration = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
           End Set
       End Property
       Public Property RampUpStartFraction As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.RampUpStartFraction, PhysicalQuantityList.ftOther)
           End Get
           Set(value As String)
               MyWellProperties.RampUpStartFraction = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
           End Set
       End Property

       ''' <summary>
       ''' Shared and backed by FUTUREApplication.Instance.CoreSettings, so it is one switch for the
       ''' whole application rather than per well. The decline getters and setters below read it to
       ''' anchor inputs either at the plateau end or at the prediction start.
       ''' </summary>
       Public Shared Property InputForDeclinesIsOnPlateauNotPredictionStart As Boolean
           Get
               Return FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart
           End Get
           Set(value As Boolean)
               FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart = value
           End Set
       End Property
       ''' <summary>
       ''' Stored on ParentModel, so the choice is common to every well in the same model. When
       ''' True, the decline-rate setters accept input and the technical-UR setters drop it; when
       ''' False, the reverse holds.
       ''' </summary>
       Public Property UserInputsDeclineRateNotUR As Boolean
           Get
               Return ParentModel.UserInputsDeclineRateNotUR
           End Get
           Set(value As Boolean)
               ParentModel.UserInputsDeclineRateNotUR = value
           End Set
       End Property
       ''' <summary>
       ''' Counts the parent model's networks; zero or one network both give False.
       ''' </summary>
       Public ReadOnly Property IsThereMoreThanOneNetwork As Boolean
           Get
               Return ParentModel.Networks.Count > 1
           End Get

       End Property
       Public Property ParentReservoirName As String
           Get
               Return MyWell.ParentReservoir.Name
           End Get
           Set(value As String)
               ' The name is resolved through ParentModel.ReservoirFoundFromName. A name that
               ' finds no reservoir leaves the current parent reservoir unchanged rather than
               ' clearing it.
               Dim Res As Reservoir = ParentModel.ReservoirFoundFromName(value, False)
               If Not Res Is Nothing Then
                   MyWell.ParentReservoir = Res
               End If
           End Set
       End Property
       ''' <summary>
       ''' Shows the pattern used by every enum-backed property here. The getter shows the member's
       ''' description text, and the setter writes only when TryParseEnumDescription maps the text
       ''' back to a member; otherwise the stored value is kept.
       ''' </summary>
       Public Property InflowEquationType As String
           Get
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.InflowEquation)
           End Get
           Set(value As String)
               Dim enumValue As WellProperties.InflowEquationTypes
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWellProperties.InflowEquation = enumValue
               End If
           End Set
       End Property
       ''' <summary>
       ''' Drives which inflow fields apply: the productivity index for the linear equation only,
       ''' and GPP_A and GPP_F for every other equation.
       ''' </summary>
       Public ReadOnly Property IsInflowLinear As Boolean
           Get
               Return MyWellProperties.InflowEquation = WellProperties.InflowEquationTypes.Linear
           End Get
       End Property
       ''' <summary>
       ''' The getter has three outcomes. It returns "#NA" when the inflow equation is not linear,
       ''' "" when InitialLiquidPI is at or above WellProperties.HIGH_PI, and otherwise the index
       ''' converted as a gas or a liquid productivity index.
       ''' </summary>
       Public Property InflowProductivityIndex As String
           Get
               If IsInflowLinear Then
                   If MyWellProperties.InitialLiquidPI < WellProperties.HIGH_PI Then
                       ' Or evaluates both operands, so ParentNetwork.NetworkType is read even
                       ' when the model is gas-only. Either a gas-only model or a gas-injection
                       ' network selects ftGasProdIndex with the extra factor 1/1000; all other
                       ' cases use ftLiquidProdIndex.
                       If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly _
                   Or MyWell.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.InitialLiquidPI, PhysicalQuantityList.ftGasProdIndex, 1 / 1000)
                       Else
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.InitialLiquidPI, PhysicalQuantityList.ftLiquidProdIndex)
                       End If
                   Else
                       Return ""
                   End If
               Else
                   Return "#NA"
               End If
           End Get
           Set(value As String)
               ' The setter makes no linear-equation or HIGH_PI check, so a PI entered while the
               ' equation is non-linear is still stored. It uses the same gas test as the getter
               ' and passes 1000 and 1 where the getter passes 1/1000.
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly _
                   Or MyWell.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                   MyWellProperties.InitialLiquidPI = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasProdIndex, 1000, 1)
               Else
                   MyWellProperties.InitialLiquidPI = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidProdIndex)
               End If
           End Set
       End Property
       ''' <summary>
       ''' Mirrors the PI gating: this factor is shown and editable only for non-linear inflow.
       ''' Writes made while the equation is linear fall into the empty branch and are discarded.
       ''' </summary>
       Public Property InflowAFactor As String
           Get
               If IsInflowLinear Then
                   Return "#NA"
               Else
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.GPP_A, PhysicalQuantityList.ftGpp_A)
               End If
           End Get
           Set(value As String)
               If IsInflowLinear Then

               Else
                   MyWellProperties.GPP_A = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGpp_A)
               End If
           End Set
       End Property
       ''' <summary>
       ''' Same gating as InflowAFactor, applied to GPP_F with the ftGpp_F quantity.
       ''' </summary>
       Public Property InflowFFactor As String
           Get
               If IsInflowLinear Then
                   Return "#NA"
               Else
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.GPP_F, PhysicalQuantityList.ftGpp_F)
               End If
           End Get
           Set(value As String)
               If IsInflowLinear Then

               Else
                   MyWellProperties.GPP_F = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGpp_F)
               End If
           End Set
       End Property
       Public Property WellCountContribution As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.WellCountContribution, PhysicalQuantityList.ftOther)
           End Get
           Set(value As String)
               MyWellProperties.WellCountContribution = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
           End Set
       End Property
       Public Property RateMultiplier As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.RateMultiplier, PhysicalQuantityList.ftOther)
           End Get
           Set(value As String)
               MyWellProperties.RateMultiplier = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
           End Set
       End Property
       Public Property ReservesMultiplier As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ReservesMultiplier, PhysicalQuantityList.ftOther)
           End Get
           Set(value As String)
               MyWellProperties.ReservesMultiplier = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
           End Set
       End Property
       Public Property ValueMultiplier As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ValueMultiplier, PhysicalQuantityList.ftOther)
           End Get
           Set(value As String)
               MyWellProperties.ValueMultiplier = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
           End Set
       End Property
       ''' <summary>
       ''' Read-only and not routed through the unit converter. The unit choice is made here from
       ''' ParentModel.IsMetricUnits, taking the value at index 0 of either the metric
       ''' surface-density accessor or OilComposition, then formatting it with ToString.
       ''' </summary>
       Public ReadOnly Property OilDensity As String 'API
           Get
               If ParentModel.IsMetricUnits Then
                   Return MyWellProperties.ParentReservoirProperties.OilComposition.OilDensityAtSurface_Metric(0).ToString
               Else
                   Return MyWellProperties.ParentReservoirProperties.OilComposition(0).ToString 'API at standard cond.!!!!
               End If
           End Get
       End Property
       Public Property OriginalOilDensity As String 'API
           Get
               ' NaN marks an unset original density and shows as an empty string. The setter
               ' stores whatever the converter returns for the text, with no NaN test.
               If Double.IsNaN(MyWellProperties.APIatZeroCumOil) Then
                   Return ""
               Else
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.APIatZeroCumOil, PhysicalQuantityList.ftOilDensity)
               End If
           End Get
           Set(value As String)
               MyWellProperties.APIatZeroCumOil = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOilDensity)
           End Set
       End Property
       Public Property dDensity_dCumOil As String 'API /(10^6 bbls)
           Get
               ' Either NaN check yields "", so the slope stays hidden until the original density
               ' is set, even when a slope value is already stored.
               If Double.IsNaN(MyWellProperties.APIatZeroCumOil) Then
                   Return ""
               Else
                   If Double.IsNaN(MyWellProperties.delAPI_delCumOil) Then
                       Return ""
                   Else
                       ' The getter passes 10^6 as both extra converter factors. The setter
                       ' instead scales the converter result by 1/10^6 itself.
                       Return ConvertFromFieldToGuiUnitsString(MyWellProperties.delAPI_delCumOil, PhysicalQuantityList.ftDelOilDensityDelOil, _
                                                               10 ^ 6, 10 ^ 6)
                   End If
               End If
           End Get
           Set(value As String)
               ' The converted entry is multiplied by 1/10^6 before storing; text that converts to
               ' 3 is stored as 0.000003. The write happens even while APIatZeroCumOil is NaN.
               MyWellProperties.delAPI_delCumOil = 1 / 10 ^ 6 * ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftDelOilDensityDelOil)
           End Set
       End Property

       ''' <summary>
       ''' Applies only to the Reservoir production model type. Every other type shows "#NA", and
       ''' writes are dropped in the empty branch.
       ''' </summary>
       Public Property ShareOfReservoirProduction As String
           Get
               If MyWellProperties.ProductionModel.ProductionModelType <> ProductionModel.ProductionModelTypes.Reservoir Then
                   Return "#NA"
               Else
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ShareOfReservoirProductionUserSpecified, PhysicalQuantityList.ftOther)
               End If
           End Get
           Set(value As String)
               If MyWellProperties.ProductionModel.ProductionModelType <> ProductionModel.ProductionModelTypes.Reservoir Then
               Else
                   MyWellProperties.ShareOfReservoirProductionUserSpecified = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
               End If
           End Set
       End Property
       ''' <summary>
       ''' Read from the parent reservoir's material balance rather than from the well. It passes 1,
       ''' 1 and "F4" as extra converter arguments and has no setter.
       ''' </summary>
       Public ReadOnly Property ReservoirEquilibriumFGLR As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ParentReservoirProperties.MaterialBalance.EquilibriumFreeGasLiquidRatio, PhysicalQuantityList.ftGOR, 1, 1, "F4")
           End Get
       End Property
       Public Property TGLRonlyBelowMaxLiftGas As Boolean
           Get
               Return MyWellProperties.TGLRonlyBelowMaxLiftGas
           End Get
           Set(value As Boolean)
               MyWellProperties.TGLRonlyBelowMaxLiftGas = value
           End Set
       End Property
       ''' <summary>
       ''' The physical quantity is fetched from ParentModel.UdfLiquidWeightPhysicalQuantity on
       ''' every call. Changing that model setting changes how the stored number is shown and parsed
       ''' without altering the number itself.
       ''' </summary>
       Public Property UdfOilWeight As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.UdfOilWeight, ParentModel.UdfLiquidWeightPhysicalQuantity)
           End Get
           Set(value As String)
               MyWellProperties.UdfOilWeight = ConvertFromGuiStringToFieldUnits(value, ParentModel.UdfLiquidWeightPhysicalQuantity)
           End Set
       End Property
       Public Property UdfWaterWeight As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.UdfWaterWeight, ParentModel.UdfLiquidWeightPhysicalQuantity)
           End Get
           Set(value As String)
               MyWellProperties.UdfWaterWeight = ConvertFromGuiStringToFieldUnits(value, ParentModel.UdfLiquidWeightPhysicalQuantity)
           End Set
       End Property
       Public Property UdfProdGasWeight As String
           Get
               ' The getter passes ParentModel.UdfGasWeightFieldToMetricConversionMultiplier, and
               ' the setter passes its reciprocal; a multiplier of 0.5 makes the setter pass 2.0.
               ' With a multiplier of zero, 1.0 divided by it is Double positive infinity rather
               ' than an exception.
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.UdfProdGasWeight, ParentModel.UdfGasWeightPhysicalQuantity, ParentModel.UdfGasWeightFieldToMetricConversionMultiplier)
           End Get
           Set(value As String)
               MyWellProperties.UdfProdGasWeight = ConvertFromGuiStringToFieldUnits(value, ParentModel.UdfGasWeightPhysicalQuantity, 1.0 / ParentModel.UdfGasWeightFieldToMetricConversionMultiplier)
           End Set
       End Property
       Public Property UdfLiftGasWeight As String
           Get
               ' Same multiplier and reciprocal pairing as UdfProdGasWeight, applied to the
               ' lift-gas weight.
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.UdfLiftGasWeight, ParentModel.UdfGasWeightPhysicalQuantity, ParentModel.UdfGasWeightFieldToMetricConversionMultiplier)
           End Get
           Set(value As String)
               MyWellProperties.UdfLiftGasWeight = ConvertFromGuiStringToFieldUnits(value, ParentModel.UdfGasWeightPhysicalQuantity, 1.0 / ParentModel.UdfGasWeightFieldToMetricConversionMultiplier)
           End Set
       End Property
       Public Property ProfileType() As String
           Get
               ' Enum description round trip on the Well itself, not on the scenario properties.
               Return EnumDescriptorUtilities.GetEnumDescription(MyWell.ProfileType)
           End Get
           Set(value As String)
               Dim enumValue As Well.ProfileTypes
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWell.ProfileType = enumValue
               End If
           End Set
       End Property

       Public Property IncrementRecipient() As String
           Get
               ' The IncrementRecipient chosen here decides whether IncrementToWellName below is
               ' shown and editable.
               Return EnumDescriptorUtilities.GetEnumDescription(MyWell.IncrementRecipient)
           End Get
           Set(value As String)
               Dim enumValue As Well.IncrementRecipients
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWell.IncrementRecipient = enumValue
               End If
           End Set
       End Property
       ''' <summary>
       ''' Meaningful only when IncrementRecipient is IndividualWell. Other recipients show "#NA"
       ''' and drop edits, so IncrementRecipient must be set before a well name is entered.
       ''' </summary>
       Public Property IncrementToWellName As String
           Get
               If MyWell.IncrementRecipient = Well.IncrementRecipients.IndividualWell Then
                   Return MyWell.NameOfSingleWellForIncAcc
               Else
                   Return "#NA"
               End If
           End Get
           Set(value As String)
               If MyWell.IncrementRecipient = Well.IncrementRecipients.IndividualWell Then
                   ' The local variable is named Well, like the type; inside this block the name
                   ' refers to the local. The lookup goes through
                   ' ParentModel.WellSegmentFoundFromName, and an unmatched name leaves
                   ' SingleWellForIncAcc unchanged. The getter reads NameOfSingleWellForIncAcc,
                   ' not this reference.
                   Dim Well As Well = ParentModel.WellSegmentFoundFromName(value, False)
                   If Not Well Is Nothing Then
                       MyWell.SingleWellForIncAcc = Well
                   End If
               End If
           End Set
       End Property
       Public Property PrimaryControlIsRates() As Boolean
           Get
               ' Plain pass-through to PrimaryControlIsProdModelRates, with no model-type gating.
               Return MyWellProperties.PrimaryControlIsProdModelRates
           End Get
           Set(value As Boolean)
               MyWellProperties.PrimaryControlIsProdModelRates = value
           End Set
       End Property
       ''' <summary>
       ''' Gates TableHonorShutInPeriods only; the other table fields use the narrower
       ''' TableModelUsesSpectre test.
       ''' </summary>
       Public ReadOnly Property IsTableProdModel() As Boolean
           Get
               Return MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table
           End Get
       End Property
       ''' <summary>
       ''' For Table models this is the inverse of TableModelIsAdjustable, and for every other type
       ''' both return False. Both setters call SetIsAdjustable, this one with the negated value, so
       ''' setting one True makes the other False.
       ''' </summary>
       Public Property TableModelUsesSpectre() As Boolean
           Get
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                   Return Not MyWellProperties.ProductionModel.TableIsAdjustable
               Else
                   Return False
               End If
           End Get
           Set(value As Boolean)
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                   ' Writes to a non-Table model are ignored, so the flag cannot be preset before
                   ' the model type is switched to Table.
                   MyWellProperties.ProductionModel.SetIsAdjustable(Not value, True)
               End If
           End Set
       End Property
       Public Property TableModelIsAdjustable() As Boolean
           Get
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                   Return MyWellProperties.ProductionModel.TableIsAdjustable
               Else
                   Return False
               End If
           End Get
           Set(value As Boolean)
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                   MyWellProperties.ProductionModel.SetIsAdjustable(value, True)
               End If
           End Set
       End Property
       ''' <summary>
       ''' Returns "" both when the table is not Spectre-backed and when TableFromProfile reports
       ''' NoDataAvailable, so the two cases cannot be told apart from the text. The setter
       ''' delegates to SpecifyRunFromLongName, which decides how an unknown name is treated.
       ''' </summary>
       Public Property TableRunName() As String
           Get
               If TableModelUsesSpectre Then
                   If MyWellProperties.ProductionModel.TableFromProfile.NoDataAvailable Then
                       Return ""
                   Else
                       Return MyWellProperties.ProductionModel.TableFromProfile.Run.LongName
                   End If
               Else
                   Return ""
               End If
           End Get
           Set(value As String)
               If TableModelUsesSpectre Then
                   MyWellProperties.ProductionModel.TableFromProfile.SpecifyRunFromLongName(value)
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' Same gating as TableRunName. The setter assigns EntityName directly, with no lookup.
       ''' </summary>
       Public Property TableEntityName() As String
           Get
               If TableModelUsesSpectre Then
                   If MyWellProperties.ProductionModel.TableFromProfile.NoDataAvailable Then
                       Return ""
                   Else
                       Return MyWellProperties.ProductionModel.TableFromProfile.EntityName
                   End If
               Else
                   Return ""
               End If
           End Get
           Set(value As String)
               If TableModelUsesSpectre Then
                   MyWellProperties.ProductionModel.TableFromProfile.EntityName = value
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' Uses the broader IsTableProdModel test, so the flag stays editable for adjustable tables
       ''' as well as Spectre-backed ones.
       ''' </summary>
       Public Property TableHonorShutInPeriods() As Boolean
           Get
               If IsTableProdModel Then
                   Return MyWellProperties.ProductionModel.TableFromProfile.HonourShutInPeriods
               Else
                   Return False
               End If
           End Get
           Set(value As Boolean)
               If IsTableProdModel Then
                   MyWellProperties.ProductionModel.TableFromProfile.HonourShutInPeriods = value
               End If
           End Set
       End Property
       ''' <summary>
       ''' Read-only and ungated. The index variable chooses the unit family used by the two
       ''' join-cumulative properties below.
       ''' </summary>
       Public ReadOnly Property TableIndexVariable() As String
           Get
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.Table.IndexVariable)
           End Get
       End Property
       ''' <summary>
       ''' The getter maps the index variable to a quantity and scale. Produced or injected gas use
       ''' ftGasCumulative with 1/10^9 and 1/10^6. Operating days use ftOther with factors of 1,
       ''' since 1/(1/1) = 1. Injected water and every other variable use ftLiquidCumulative with
       ''' 1/10^6 twice.
       ''' </summary>
       Public Property TableJoinSpectreCumulative() As String
           Get
               If TableModelUsesSpectre Then
                   Select Case MyWellProperties.ProductionModel.Table.IndexVariable
                       Case TableIndexVariables.ftProdGas
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftGasCumulative, 1 / 10 ^ 9, 1 / 10 ^ 6)
                       Case TableIndexVariables.ftInjectionGas
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftGasCumulative, 1 / 10 ^ 9, 1 / 10 ^ 6)
                       Case TableIndexVariables.ftOperatingDays
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftOther, 1 / (1 / 1), 1 / (1 / 1))
                       Case TableIndexVariables.ftInjectionWater
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftLiquidCumulative, 1 / 10 ^ 6, 1 / 10 ^ 6)
                       Case Else
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftLiquidCumulative, 1 / 10 ^ 6, 1 / 10 ^ 6)
                   End Select
               Else
                   Return "#NA"
               End If
           End Get
           Set(value As String)
               ' Writes apply only when the join option is SpecifyPoints. The getter shows the
               ' stored value under any join option, so a displayed value can refuse edits.
               If TableModelUsesSpectre Then
                   If MyWellProperties.ProductionModel.TableFromProfile.JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints Then
                       Dim res As Double
                       Select Case MyWellProperties.ProductionModel.Table.IndexVariable
                           ' The setter groups the cases differently from the getter but reaches
                           ' the same quantities, passing the reciprocals of the getter's factors:
                           ' 10^9 and 10^6 for gas, 1 for operating days, and 10^6 twice for
                           ' liquid.
                           Case TableIndexVariables.ftProdGas, TableIndexVariables.ftInjectionGas
                               res = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, 10 ^ 9, 10 ^ 6)
                           Case TableIndexVariables.ftOperatingDays
                               res = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1 / (1 / 1), 1 / (1 / 1))
                           Case Else
                               res = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, 10 ^ 6, 10 ^ 6)
                       End Select
                       MyWellProperties.ProductionModel.TableFromProfile.JoinTableCumulative = res
                   Else
                   End If
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' Same index-variable mapping and SpecifyPoints rule as TableJoinSpectreCumulative, applied
       ''' to JoinHistoricalCumulative.
       ''' </summary>
       Public Property TableJoinHistoricalCumulative() As String
           Get
               If TableModelUsesSpectre Then
                   Select Case MyWellProperties.ProductionModel.Table.IndexVariable
                       Case TableIndexVariables.ftProdGas
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftGasCumulative, 1 / 10 ^ 9, 1 / 10 ^ 6)
                       Case TableIndexVariables.ftInjectionGas
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftGasCumulative, 1 / 10 ^ 9, 1 / 10 ^ 6)
                       Case TableIndexVariables.ftOperatingDays
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftOther, 1 / (1 / 1), 1 / (1 / 1))
                       Case TableIndexVariables.ftInjectionWater
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftLiquidCumulative, 1 / 10 ^ 6, 1 / 10 ^ 6)
                       Case Else
                           Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftLiquidCumulative, 1 / 10 ^ 6, 1 / 10 ^ 6)
                   End Select
               Else
                   Return "#NA"
               End If
           End Get
           Set(value As String)
               If TableModelUsesSpectre Then
                   If MyWellProperties.ProductionModel.TableFromProfile.JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints Then
                       Dim res As Double
                       Select Case MyWellProperties.ProductionModel.Table.IndexVariable
                           Case TableIndexVariables.ftProdGas, TableIndexVariables.ftInjectionGas
                               res = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, 10 ^ 9, 10 ^ 6)
                           Case TableIndexVariables.ftOperatingDays
                               res = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther, 1 / (1 / 1), 1 / (1 / 1))
                           Case Else
                               res = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, 10 ^ 6, 10 ^ 6)
                       End Select
                       MyWellProperties.ProductionModel.TableFromProfile.JoinHistoricalCumulative = res
                   Else
                   End If
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' The getter is ungated and returns the stored date as is. A date written as 00:00:00
       ''' therefore reads back as 00:00:01.
       ''' </summary>
       Public Property TableJoinSpectreDate() As Date
           Get
               Return MyWellProperties.ProductionModel.TableFromProfile.JoinTableDate
           End Get
           Set(value As Date)
               If TableModelUsesSpectre Then
                   With MyWellProperties.ProductionModel.TableFromProfile
                       If .JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints Then
                           .JoinTableDate = value.AddSeconds(1) 'So the join table date ends up 1 second after the historical date
                       End If
                   End With
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' Also adds one second on every write, under the same Spectre and SpecifyPoints conditions,
       ''' so the value read back is always one second later than the value entered.
       ''' </summary>
       Public Property TableJoinHistoricalDate() As Date
           Get
               Return MyWellProperties.ProductionModel.TableFromProfile.JoinHistDate
           End Get
           Set(value As Date)
               If TableModelUsesSpectre Then
                   With MyWellProperties.ProductionModel.TableFromProfile
                       If .JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints Then
                           .JoinHistDate = value.AddSeconds(1)
                       End If
                   End With
               End If
           End Set
       End Property
       ''' <summary>
       ''' Returns an empty string rather than "#NA" when the table is not Spectre-backed. Choosing
       ''' SpecifyPoints here is what lets the join cumulative and join date setters above store
       ''' values.
       ''' </summary>
       Public Property TableJoinOption() As String
           Get
               If TableModelUsesSpectre Then
                   Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.TableFromProfile.JoinOption)
               Else
                   Return ""
               End If
           End Get
           Set(value As String)
               Dim enumValue As TableFromDbProfile.TableJoinOptions
               If TableModelUsesSpectre Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       MyWellProperties.ProductionModel.TableFromProfile.JoinOption = enumValue
                   End If
               End If
           End Set
       End Property
       ''' <summary>
       ''' The getter is ungated and shows AdjTable.NumberOfAdjustablePoints through the converter
       ''' as ftOther. The setter bypasses the converter and parses the raw text as an Integer, and
       ''' only for Table models.
       ''' </summary>
       Public Property TableNumberOfAdjustablePoints() As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.AdjTable.NumberOfAdjustablePoints, PhysicalQuantityList.ftOther)
           End Get
           Set(value As String)
               Dim i As Integer
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                   ' Text that is not a whole number, such as "12.5" or "", is ignored. Parsed
                   ' values are clamped to 2..100, so "1" and "-5" store 2 and "250" stores 100.
                   If Integer.TryParse(value, i) Then
                       If i < 2 Then
                           i = 2
                       End If
                       If i > 100 Then
                           i = 100
                       End If
                       MyWellProperties.ProductionModel.AdjTable.NumberOfAdjustablePoints = i
                   End If
               End If
           End Set
       End Property
       Public Property LocalReservoirPressureOption() As String
           Get
               ' Enum round trip on LocalReservoirPressureOption, with no model-type gating.
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.LocalReservoirPressureOption)
           End Get
           Set(value As String)
               Dim enumValue As WellProperties.LocalReservoirPressureOptions
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWellProperties.LocalReservoirPressureOption = enumValue
               End If
           End Set
       End Property
       ''' <summary>
       ''' The getter always shows ReservoirWellDatumShift. The setter stores only while
       ''' PressureDatumShiftOption is UserSpecified, so that data source must be switched first or
       ''' the entered value is discarded.
       ''' </summary>
       Public Property ReservoirToWellShift As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ReservoirWellDatumShift, PhysicalQuantityList.ftPressure)
           End Get
           Set(value As String)
               If MyWellProperties.PressureDatumShiftOption = ParameterSpecification.UserSpecified Then
                   MyWellProperties.ReservoirWellDatumShift = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressure)
               End If
           End Set
       End Property
       ''' <summary>
       ''' Checks the same PressureDatumShiftOption as ReservoirToWellShift, so one data-source
       ''' setting unlocks or locks both shifts together.
       ''' </summary>
       Public Property WellToTubingShift As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.NodeToPipelineDatumShift, PhysicalQuantityList.ftPressure)
           End Get
           Set(value As String)
               If MyWellProperties.PressureDatumShiftOption = ParameterSpecification.UserSpecified Then
                   MyWellProperties.NodeToPipelineDatumShift = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressure)
               End If
           End Set
       End Property
       ''' <summary>
       ''' Editing this option is the only thing in this class that makes the two datum-shift
       ''' setters above accept values.
       ''' </summary>
       Public Property PressureDatumShiftDataSource() As String
           Get
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.PressureDatumShiftOption)
           End Get
           Set(value As String)
               Dim enumValue As ParameterSpecification
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWellProperties.PressureDatumShiftOption = enumValue
               End If
           End Set
       End Property
       ''' <summary>
       ''' Displayed as the BHP limit but backed by ManifoldPressureLimit. It is written with no
       ''' data-source condition, unlike THPLimit.
       ''' </summary>
       Public Property BHPLimit As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ManifoldPressureLimit, PhysicalQuantityList.ftPressure)
           End Get
           Set(value As String)
               MyWellProperties.ManifoldPressureLimit = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressure)
           End Set
       End Property
       ''' <summary>
       ''' Writes take effect only while ThpLimitOption, edited through THPLimitDataSource, is
       ''' UserSpecified. The getter shows the stored limit under any option.
       ''' </summary>
       Public Property THPLimit As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ThpLimit, PhysicalQuantityList.ftPressure)
           End Get
           Set(value As String)
               If MyWellProperties.ThpLimitOption = ParameterSpecification.UserSpecified Then
                   MyWellProperties.ThpLimit = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressure)
               End If
           End Set
       End Property
       Public Property THPLimitDataSource() As String
           Get
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ThpLimitOption)
           End Get
           Set(value As String)
               Dim enumValue As ParameterSpecification
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWellProperties.ThpLimitOption = enumValue
               End If
           End Set
       End Property
       Public Property UnstableFlowUptimeLoss As String
           Get
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.UnstableFlowUptimeLoss, PhysicalQuantityList.ftOther)
           End Get
           Set(value As String)
               MyWellProperties.UnstableFlowUptimeLoss = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
           End Set
       End Property
       ''' <summary>
       ''' A plain flag on the Well. None of the cumulative properties below consult it, so their
       ''' setters still write while it is set.
       ''' </summary>
       Public Property ReadCumsFromHistorical As Boolean
           Get
               Return MyWell.ReadCumsAtPredStartFromHistFlag
           End Get
           Set(value As Boolean)
               MyWell.ReadCumsAtPredStartFromHistFlag = value
           End Set
       End Property
       ''' <summary>
       ''' Shows "0" for gas-injection wells and for any network type other than production,
       ''' whatever is stored.
       ''' </summary>
       Public Property CumOilAtStart As String
           Get
               Select Case MyWell.ParentNetwork.NetworkType
                   Case NetworkTypeList.ftGasInjection
                       Return "0"
                   Case NetworkTypeList.ftProduction
                       ' The stored cumulative is divided by 10^6 before conversion, and both
                       ' factors evaluate to 1 because 1/(10^6/10^6) = 1. A stored 25,000,000
                       ' reaches the converter as 25. The trailing 10 is an extra converter
                       ' argument placed after an omitted one.
                       Return ConvertFromFieldToGuiUnitsString(MyWell.CumOilAtPredStart / 10 ^ 6, PhysicalQuantityList.ftLiquidCumulative, _
                                                               1 / (10 ^ 6 / 10 ^ 6), 1 / (10 ^ 6 / 10 ^ 6), , 10)
                   Case Else
                       Return "0"
               End Select
           End Get
           Set(value As String)
               'Does not apply to injection wells
               Select Case MyWell.ParentNetwork.NetworkType
                   Case NetworkTypeList.ftProduction
                       ' This is the inverse path: the converted entry is multiplied by 10^6, so
                       ' an entry converting to 25 is stored as 25,000,000. There is no Case Else,
                       ' so entries for non-production networks are ignored.
                       MyWell.CumOilAtPredStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                               1 / (10 ^ 6 / 10 ^ 6), 1 / (10 ^ 6 / 10 ^ 6)) * 10 ^ 6
               End Select
           End Set
       End Property
       ''' <summary>
       ''' Gas-injection wells show CumGasInjAtPredStart and production wells show
       ''' CumTotalGasAtPredStart, both with factors 1/10^9 and 1/10^6. Any other network type shows
       ''' "0".
       ''' </summary>
       Public Property CumTotalGasAtStart As String
           Get
               Select Case MyWell.ParentNetwork.NetworkType
                   Case NetworkTypeList.ftGasInjection
                       Return ConvertFromFieldToGuiUnitsString(MyWell.CumGasInjAtPredStart, PhysicalQuantityList.ftGasCumulative, _
                                                               1 / 10 ^ 9, 1 / 10 ^ 6, , 10)
                   Case NetworkTypeList.ftProduction
                       Return ConvertFromFieldToGuiUnitsString(MyWell.CumTotalGasAtPredStart, PhysicalQuantityList.ftGasCumulative, _
                                                               1 / 10 ^ 9, 1 / 10 ^ 6, , 10)
                   Case Else
                       Return "0"
               End Select
           End Get
           Set(value As String)
               ' Production wells write CumProdGasAtPredStart, which is a different member from
               ' the CumTotalGasAtPredStart the getter shows. Every non-production network type,
               ' not only gas injection, writes CumGasInjAtPredStart with factors 10^9 and 10^6.
               Select Case MyWell.ParentNetwork.NetworkType
                   Case NetworkTypeList.ftProduction
                       MyWell.CumProdGasAtPredStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, _
                                                               10 ^ 9, 10 ^ 6)
                   Case Else
                       MyWell.CumGasInjAtPredStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, _
                                                               10 ^ 9, 10 ^ 6)
               End Select
           End Set
       End Property
       ''' <summary>
       ''' Gas injection shows "0", production shows CumWaterAtPredStart, and every other network
       ''' type shows CumWaterInjAtPredStart. Each is scaled by 1/10^6 before conversion, as in
       ''' CumOilAtStart.
       ''' </summary>
       Public Property CumWaterAtStart As String
           Get
               Select Case MyWell.ParentNetwork.NetworkType
                   Case NetworkTypeList.ftGasInjection
                       Return "0"
                   Case NetworkTypeList.ftProduction
                       Return ConvertFromFieldToGuiUnitsString(MyWell.CumWaterAtPredStart / 10 ^ 6, PhysicalQuantityList.ftLiquidCumulative, _
                                                               1 / (10 ^ 6 / 10 ^ 6), 1 / (10 ^ 6 / 10 ^ 6), , 10)
                   Case Else
                       Return ConvertFromFieldToGuiUnitsString(MyWell.CumWaterInjAtPredStart / 10 ^ 6, PhysicalQuantityList.ftLiquidCumulative, _
                                                               1 / (10 ^ 6 / 10 ^ 6), 1 / (10 ^ 6 / 10 ^ 6), , 10)
               End Select
           End Get
           Set(value As String)
               ' Production writes CumWaterAtPredStart. Case Else, which includes gas injection,
               ' writes CumWaterInjAtPredStart even though the getter shows "0" for gas injection.
               ' Both multiply the converted entry by 10^6.
               Select Case MyWell.ParentNetwork.NetworkType
                   Case NetworkTypeList.ftProduction
                       MyWell.CumWaterAtPredStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                               1 / (10 ^ 6 / 10 ^ 6), 1 / (10 ^ 6 / 10 ^ 6)) * 10 ^ 6
                   Case Else
                       MyWell.CumWaterInjAtPredStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                               1 / (10 ^ 6 / 10 ^ 6), 1 / (10 ^ 6 / 10 ^ 6)) * 10 ^ 6
               End Select
           End Set
       End Property
       ''' <summary>
       ''' Changing the type re-gates most properties below, including UsesDeclineModels,
       ''' IsTableProdModel, ShareOfReservoirProduction and the GasOnly checks. Dependent fields
       ''' switch between values and "#NA" after a write.
       ''' </summary>
       Public Property ProductionModelType() As String
           Get
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.ProductionModelType)
           End Get
           Set(value As String)
               Dim enumValue As ProductionModel.ProductionModelTypes
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWellProperties.ProductionModel.ProductionModelType = enumValue
               End If
           End Set
       End Property
       Public Property DeclineFitManualOrAutoOption() As String
           Get
               ' DeclineFitOption is also tested by the oil-rate, water-cut and gas-rate setters,
               ' which accept input only under UserSpecifiesParameters.
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.DeclineFitOption)
           End Get
           Set(value As String)
               Dim enumValue As ProductionModel.DeclineFitOptions
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWellProperties.ProductionModel.DeclineFitOption = enumValue
               End If
           End Set
       End Property
       ''' <summary>
       ''' True for the Decline and GasOnly model types and False for every other type, so Table and
       ''' Reservoir models hide all oil-water decline fields.
       ''' </summary>
       Public ReadOnly Property UsesDeclineModels As Boolean
           Get
               If MyWellProperties.ProductionModel.ProductionModelType <> ProductionModel.ProductionModelTypes.Decline _
                   AndAlso MyWellProperties.ProductionModel.ProductionModelType <> ProductionModel.ProductionModelTypes.GasOnly Then
                   Return False
               Else
                   Return True
               End If
           End Get
       End Property
       ''' <summary>
       ''' Each liquid calculation type enables two of the three families tested by UsesCutDecline,
       ''' UsesRateDecline and UsesLiquidTrendDecline. IndependentCutAndRateDeclines gives cut and
       ''' rate, CutDeclineWithLiquidTrend gives cut and liquid trend, and
       ''' RateDeclineWithLiquidTrend gives rate and liquid trend; any other type gives none.
       ''' </summary>
       Public ReadOnly Property UsesCutDecline As Boolean
           Get
               If Not UsesDeclineModels Then
                   Return False
               Else
                   ' For GasOnly models the answer still comes from OilWaterDeclineModel's
                   ' LiquidCalculationType, because UsesDeclineModels admits both model types.
                   Select Case MyWellProperties.ProductionModel.OilWaterDeclineModel.LiquidCalculationType
                       Case DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines, DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend
                           Return True
                       Case Else
                           Return False
                   End Select
               End If
           End Get
       End Property
       Public ReadOnly Property UsesRateDecline As Boolean
           Get
               If Not UsesDeclineModels Then
                   Return False
               Else
                   Select Case MyWellProperties.ProductionModel.OilWaterDeclineModel.LiquidCalculationType
                       Case DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines, DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
                           Return True
                       Case Else
                           Return False
                   End Select
               End If
           End Get
       End Property
       Public ReadOnly Property UsesLiquidTrendDecline As Boolean
           Get
               If Not UsesDeclineModels Then
                   Return False
               Else
                   Select Case MyWellProperties.ProductionModel.OilWaterDeclineModel.LiquidCalculationType
                       Case DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend, DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
                           Return True
                       Case Else
                           Return False
                   End Select
               End If
           End Get
       End Property
       ''' <summary>
       ''' Changing the equation changes which of the a and b properties below are shown and which
       ''' accept edits.
       ''' </summary>
       Public Property OilWaterDeclineRateModel_CurveType() As String
           Get
               If Not UsesRateDecline Then
                   Return "#NA"
               Else
                   Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel.Equation)
               End If
           End Get
           Set(value As String)
               Dim enumValue As DeclineModel.DeclineEquation
               If UsesRateDecline Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel.Equation = enumValue
                   End If
               End If
           End Set
       End Property
       ''' <summary>
       ''' The option set here gates OilRateAtDeclineStart writes, which need UserSpecified. In the
       ''' decline-rate setter it also decides whether the refit uses the chosen anchor's slope or
       ''' the slope at the point the prediction start honours.
       ''' </summary>
       Public Property OilWaterDeclineRateModel_DataSource() As String
           Get
               If Not UsesRateDecline Then
                   Return "#NA"
               Else
                   Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel.PredictionStartOption)
               End If
           End Get
           Set(value As String)
               Dim enumValue As ParameterSpecification
               If UsesRateDecline Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel.PredictionStartOption = enumValue
                   End If
               End If
           End Set
       End Property
       Public Property OilWaterDeclineRateModel_TechnicalUR() As String
           Get
               If Not UsesRateDecline Then
                   Return "#NA"
               Else
                   ' Divides the stored UR by 10^6 before conversion, with unit factors of 1. The
                   ' setter instead passes the raw entry with factors 10^6 and 10^6.
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel.TechnicalUR / 10 ^ 6, PhysicalQuantityList.ftLiquidCumulative, _
                                                                                                  1 / (10 ^ 6 / 10 ^ 6), 1 / (10 ^ 6 / 10 ^ 6))

               End If
           End Get
           Set(value As String)
               If Not UsesRateDecline Then

               Else
                   ' Accepted only while the model takes UR input. In decline-rate mode the entry
                   ' is dropped and OilWaterDeclineRateModel_RateDecline accepts input instead.
                   If Not UserInputsDeclineRateNotUR Then
                       Dim res = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                                                                  10 ^ 6, 10 ^ 6)
                       MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel.TechnicalUR = res
                   Else
                   End If
               End If
           End Set
       End Property
       Public Property OilWaterDeclineRateModel_RateDecline() As String
           Get
               If Not UsesRateDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel
                       ' Reading has a side effect: the rate model is moved to
                       ' CumHydrocarbonForInputOfDeclineRate before d_Nominal_PerOperatingYear is
                       ' read, so a plain read changes the model's current curve point.
                       .RateModel.MoveToPointOnCurves_CumHC(.RateModel.CumHydrocarbonForInputOfDeclineRate)
                       Return ConvertFromFieldToGuiUnitsString(.RateModel.d_Nominal_PerOperatingYear, PhysicalQuantityList.ftOther)
                   End With
               End If
           End Get
           Set(value As String)
               If Not UsesRateDecline Then

               Else
                   If UserInputsDeclineRateNotUR Then
                       ' The converted entry is divided by 365.25 before the refit; an entry
                       ' converting to 0.2 becomes about 0.000548. This happens only in
                       ' decline-rate input mode.
                       Dim res = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther) / 365.25
                       With MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel
                           Dim cumPoint As Double
                           Dim qdqdX_Point As Double
                           ' The plateau setting uses the plateau-end cumulative and the stored
                           ' plateau slope. Otherwise the curve is first moved to the
                           ' prediction-start cumulative so that dq_dX is read at that point;
                           ' without the move, dq_dX would come from wherever the model was last
                           ' positioned.
                           If InputForDeclinesIsOnPlateauNotPredictionStart Then
                               cumPoint = .CumHydrocarbonAtPlateauEnd
                               qdqdX_Point = .dq_dX_OnPlateau
                           Else
                               cumPoint = .CumHydrocarbonAtPredictionStart
                               .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPredictionStart)
                               qdqdX_Point = .dq_dX
                           End If
                           Dim cumPointForUTX As Double = cumPoint
                           ' When the prediction start is not user-specified, the slope and the
                           ' cumulative passed as the last argument are replaced by those at the
                           ' point the prediction start honours, while cumPoint keeps the anchor
                           ' chosen above.
                           If .PredictionStartOption <> ParameterSpecification.UserSpecified Then
                               qdqdX_Point = .dQ_dXatPointThatPredictionStartHonours
                               cumPointForUTX = .CumHydrocarbonAtPointThatPredictionStartHonours
                           Else
                               'Setting the values will ensure they are not honoured
                           End If
                           ' All four arguments are fixed before this single call. The same anchor
                           ' logic is repeated for the cut model and the gas model, so a change
                           ' here usually belongs in all three.
                           .SetParametersFrom_D_and_dQ_dX(res, cumPoint, qdqdX_Point, cumPointForUTX)
                       End With
                   Else
                   End If
               End If
               End Set
       End Property
       Public Property OilWaterDeclineRateModel_OilRateAtDeclineStart() As String
           Get
               If Not UsesRateDecline Then
                   Return "#NA"
               Else
                   ' Reading moves the rate model to the plateau-end or prediction-start
                   ' cumulative, following the application-wide setting. It then converts
                   ' HydrocarbonRate, multiplied by the parent model's
                   ' FactorToConvertFromOperatingDayRateToChartRate, as a liquid rate.
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel
                       If InputForDeclinesIsOnPlateauNotPredictionStart Then
                           .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPlateauEnd)
                       Else
                           .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPredictionStart)
                       End If
                       Return ConvertFromFieldToGuiUnitsString(.HydrocarbonRate * .ParentModel.FactorToConvertFromOperatingDayRateToChartRate, PhysicalQuantityList.ftLiquidRate)
                   End With
               End If
           End Get
           Set(value As String)
               With MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel
                   ' Three conditions must all hold for a write: rate decline in use, a
                   ' UserSpecified prediction start, and the parent model's
                   ' UserSpecifiesParameters fit option. Otherwise the entry is dropped with no
                   ' message.
                   If UsesRateDecline AndAlso .PredictionStartOption = ParameterSpecification.UserSpecified _
                       AndAlso .ParentModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                       ' Plateau mode stores the converted rate directly as dq_dX_OnPlateau.
                       ' Prediction-start mode passes the rate and the Well's CumOilAtPredStart to
                       ' SetPlateau_dQ_dX_with_dQ_dX_And_CumHC.
                       If InputForDeclinesIsOnPlateauNotPredictionStart Then
                           .dq_dX_OnPlateau = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate)
                       Else
                           .SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate), MyWell.CumOilAtPredStart)
                       End If
                   End If
               End With
           End Set
       End Property

       ''' <summary>
       ''' Shows the plateau-start cumulative divided by 10^6 when UsePlateau is on, and "" when it
       ''' is off.
       ''' </summary>
       Public Property OilWaterDeclineRateModel_CumOilAtDeclineStart() As String
           Get
               If Not UsesRateDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel
                       If .RateModel.UsePlateau Then
                           Return ConvertFromFieldToGuiUnitsString(.RateModel.CumHydrocarbonAtPlateauStart / 10 ^ 6, PhysicalQuantityList.ftLiquidCumulative)
                       Else
                           Return ""
                       End If
                   End With
               End If
           End Get
           Set(value As String)
               If UsesRateDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel
                       ' Blank, whitespace-only or Nothing text is how the plateau is switched
                       ' off; the stored plateau-start cumulative is kept. Any other text switches
                       ' the plateau on and stores the converted cumulative.
                       If String.IsNullOrWhiteSpace(value) Then
                           .UsePlateau = False
                       Else
                           .UsePlateau = True
                           .CumHydrocarbonAtPlateauStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                                       10 ^ 6, 10 ^ 6)
                       End If
                   End With
               Else
               End If
           End Set
       End Property

       ''' <summary>
       ''' Shown whenever rate decline is in use, even with UsePlateau off. It is written without
       ''' touching UsePlateau.
       ''' </summary>
       Public Property OilWaterDeclineRateModel_CumOilAtPlateauEnd() As String
           Get
               If Not UsesRateDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel
                       Return ConvertFromFieldToGuiUnitsString(.RateModel.CumHydrocarbonAtPlateauEnd / 10 ^ 6, PhysicalQuantityList.ftLiquidCumulative)
                   End With
               End If
           End Get
           Set(value As String)
               If UsesRateDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel
                       .CumHydrocarbonAtPlateauEnd = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                                                                  10 ^ 6, 10 ^ 6)
                   End With
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' The getter shows "#NA" for harmonic and hyperbolic and .ac for every other equation. The
       ''' setter writes .ac only for exponential, so another equation can show a value that does
       ''' not accept edits.
       ''' </summary>
       Public Property OilWaterDeclineRateModel_a() As String
           Get
               If Not UsesRateDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel
                       Select Case .Equation
                           Case DeclineModel.DeclineEquation.ftHarmonic, DeclineModel.DeclineEquation.ftHyperbolic, DeclineModel.DeclineEquation.ftHyperbolic
                               Return "#NA"
                           Case Else
                               Return ConvertFromFieldToGuiUnitsString(.ac, PhysicalQuantityList.ftOther)
                       End Select
                   End With
               End If
           End Get
           Set(value As String)
               If UsesRateDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel
                       If .Equation = DeclineModel.DeclineEquation.ftExponential Then
                           .ac = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                       Else
                       End If
                   End With
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' Exponential and harmonic show "#NA" and drop edits, hyperbolic uses .bh, and any other
       ''' equation uses .bc. For each equation the getter and setter pick the same member.
       ''' </summary>
       Public Property OilWaterDeclineRateModel_b() As String
           Get
               If Not UsesRateDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel
                       Select Case .Equation
                           Case DeclineModel.DeclineEquation.ftExponential, DeclineModel.DeclineEquation.ftHarmonic
                               Return "#NA"
                           Case DeclineModel.DeclineEquation.ftHyperbolic
                               Return ConvertFromFieldToGuiUnitsString(.bh, PhysicalQuantityList.ftOther)
                           Case Else
                               Return ConvertFromFieldToGuiUnitsString(.bc, PhysicalQuantityList.ftOther)
                       End Select
                   End With
               End If
           End Get
           Set(value As String)
               If UsesRateDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.RateModel
                       Select Case .Equation
                           Case DeclineModel.DeclineEquation.ftExponential, DeclineModel.DeclineEquation.ftHarmonic
                           Case DeclineModel.DeclineEquation.ftHyperbolic
                               .bh = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                           Case Else
                               .bc = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                       End Select
                   End With
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' Same description round trip as the rate curve type, applied to CutModel.Equation and
       ''' gated by UsesCutDecline.
       ''' </summary>
       Public Property OilWaterDeclineCutModel_CurveType() As String 'exp, harm,hyp, incl changing with gas
           Get
               If Not UsesCutDecline Then
                   Return "#NA"
               Else
                   Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel.Equation)
               End If
           End Get
           Set(value As String)
               Dim enumValue As DeclineModel.DeclineEquation
               If UsesCutDecline Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel.Equation = enumValue
                   End If
               End If
           End Set
       End Property
       ''' <summary>
       ''' Same equation-to-member rules as OilWaterDeclineRateModel_a, applied to the cut model:
       ''' shown for non-harmonic, non-hyperbolic equations, and written only for exponential.
       ''' </summary>
       Public Property OilWaterDeclineCutModel_a() As String
           Get
               If Not UsesCutDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                       Select Case .Equation
                           Case DeclineModel.DeclineEquation.ftHarmonic, DeclineModel.DeclineEquation.ftHyperbolic, DeclineModel.DeclineEquation.ftHyperbolic
                               Return "#NA"
                           Case Else
                               Return ConvertFromFieldToGuiUnitsString(.ac, PhysicalQuantityList.ftOther)
                       End Select
                   End With
               End If
           End Get
           Set(value As String)
               If UsesCutDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                       If .Equation = DeclineModel.DeclineEquation.ftExponential Then
                           .ac = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                       Else
                       End If
                   End With
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' Same equation-to-member rules as OilWaterDeclineRateModel_b, applied to the cut model's
       ''' .bh and .bc.
       ''' </summary>
       Public Property OilWaterDeclineCutModel_b() As String
           Get
               If Not UsesCutDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                       Select Case .Equation
                           Case DeclineModel.DeclineEquation.ftExponential, DeclineModel.DeclineEquation.ftHarmonic
                               Return "#NA"
                           Case DeclineModel.DeclineEquation.ftHyperbolic
                               Return ConvertFromFieldToGuiUnitsString(.bh, PhysicalQuantityList.ftOther)
                           Case Else
                               Return ConvertFromFieldToGuiUnitsString(.bc, PhysicalQuantityList.ftOther)
                       End Select
                   End With
               End If
           End Get
           Set(value As String)
               If UsesCutDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                       Select Case .Equation
                           Case DeclineModel.DeclineEquation.ftExponential, DeclineModel.DeclineEquation.ftHarmonic
                           Case DeclineModel.DeclineEquation.ftHyperbolic
                               .bh = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                           Case Else
                               .bc = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                       End Select
                   End With
               Else
               End If
           End Set
       End Property
       Public Property OilWaterDeclineCutModel_TechnicalUR() As String
           Get
               If Not UsesCutDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                       ' Unlike the rate model's getter, this one does not divide by 10^6; it
                       ' passes 1/10^6 as both factors instead. The setter passes 10^6 twice.
                       Return ConvertFromFieldToGuiUnitsString(.TechnicalUR, PhysicalQuantityList.ftLiquidCumulative, _
                                                               1 / 10 ^ 6, 1 / 10 ^ 6)
                   End With
               End If
           End Get
           Set(value As String)
               If UsesCutDecline Then
                   ' OilWaterDeclineCutModel_Reserves also writes TechnicalUR under the same
                   ' condition, so whichever of the two is edited last decides the stored UR.
                   If Not UserInputsDeclineRateNotUR Then
                       With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                           .TechnicalUR = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                                       10 ^ 6, 10 ^ 6)
                       End With
                   Else
                       'User inputs c.decline
                   End If
               Else
               End If
           End Set
       End Property
       Public Property OilWaterDeclineCutModel_WaterCutDataSource() As String
           Get
               If Not UsesCutDecline Then
                   Return "#NA"
               Else
                   ' Gates the water-cut setter below, which accepts input only when this source
                   ' is UserSpecified. It also selects the refit slope in the cut-decline setter.
                   Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel.PredictionStartOption)
               End If
           End Get
           Set(value As String)
               Dim enumValue As ParameterSpecification
               If UsesCutDecline Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel.PredictionStartOption = enumValue
                   End If
               End If
           End Set
       End Property
       Public Property OilWaterDeclineCutModel_CutDecline() As String
           Get
               If Not UsesCutDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                       ' d_Nominal is multiplied by 10^6 and converted as ftInverseLiquid with
                       ' factors of 1; a stored 2E-08 reaches the converter as 0.02.
                       Return ConvertFromFieldToGuiUnitsString(.d_Nominal * 10 ^ 6, PhysicalQuantityList.ftInverseLiquid, _
                                                               1 / (10 ^ 6 / 10 ^ 6), 1 / (10 ^ 6 / 10 ^ 6))
                   End With
               End If
           End Get
           Set(value As String)
               If Not UsesCutDecline Then
               Else
                   If UserInputsDeclineRateNotUR Then
                       With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                           ' Unlike the rate and gas decline setters, there is no division by
                           ' 365.25. The entry is converted with 1/10^6 factors and then fed
                           ' through the same plateau or prediction-start anchor logic as
                           ' OilWaterDeclineRateModel_RateDecline.
                           Dim dNew As Double = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftInverseLiquid, _
                                                                   1 / 10 ^ 6, 1 / 10 ^ 6)
                           Dim cumPoint As Double
                           Dim qdqdX_Point As Double
                           If InputForDeclinesIsOnPlateauNotPredictionStart Then
                               cumPoint = .CumHydrocarbonAtPlateauEnd
                               qdqdX_Point = .dq_dX_OnPlateau
                           Else
                               cumPoint = .CumHydrocarbonAtPredictionStart
                               .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPredictionStart)
                               qdqdX_Point = .dq_dX
                           End If
                           Dim cumPointForUTX As Double = cumPoint
                           If .PredictionStartOption <> ParameterSpecification.UserSpecified Then
                               qdqdX_Point = .dQ_dXatPointThatPredictionStartHonours
                               cumPointForUTX = .CumHydrocarbonAtPointThatPredictionStartHonours
                           Else
                               'Setting the values will ensure they are not honoured
                           End If
                           .SetParametersFrom_D_and_dQ_dX(dNew, cumPoint, qdqdX_Point, cumPointForUTX)
                       End With
                   Else
                   End If
               End If
           End Set
       End Property
       Public Property OilWaterDeclineCutModel_Reserves() As String
           Get
               If Not UsesCutDecline Then
                   Return "#NA"
               Else
                   ' Reserves are derived, not stored: TechnicalUR minus
                   ' CumHydrocarbonAtPredictionStart, floored at zero and shown in millions with
                   ' format G3. A UR of 12,000,000 and a cumulative of 9,500,000 give 2.5, and a
                   ' UR below the cumulative shows 0.
                   Dim bbls As Double
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                       bbls = .TechnicalUR - .CumHydrocarbonAtPredictionStart
                   End With
                   If bbls < 0.0 Then bbls = 0.0
                   Return ConvertFromFieldToGuiUnitsString(bbls / 10 ^ 6, PhysicalQuantityList.ftLiquidCumulative, _
                                                            1 / (10 ^ 6 / 10 ^ 6), 1 / (10 ^ 6 / 10 ^ 6), "G3")
               End If
           End Get
           Set(value As String)
               If UsesCutDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                       If Not UserInputsDeclineRateNotUR Then
                           ' This is the inverse: the converted entry is added back onto
                           ' CumHydrocarbonAtPredictionStart. An entry converting to 2,500,000
                           ' with a cumulative of 9,500,000 stores a UR of 12,000,000.
                           Dim bbls As Double = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                            10 ^ 6, 10 ^ 6)
                           .TechnicalUR = bbls + .CumHydrocarbonAtPredictionStart
                       Else
                           'User inputs c.dec at pred.start
                       End If
                   End With
               Else
               End If
           End Set
       End Property
       Public Property OilWaterDeclineCutModel_CumOilAtDeclineStart() As String
           Get
               If Not UsesCutDecline Then
                   Return "#NA"
               Else
                   ' cutModel and CutModel name the same member, since Visual Basic is
                   ' case-insensitive. The same UsePlateau switch as the rate model applies: blank
                   ' text turns the cut plateau off, and any other text turns it on.
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.cutModel
                       If .UsePlateau Then
                           Return ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauStart / 10 ^ 6, PhysicalQuantityList.ftLiquidCumulative)
                       Else
                           Return ""
                       End If
                   End With
               End If
           End Get
           Set(value As String)
               If UsesCutDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.cutModel
                       If String.IsNullOrWhiteSpace(value) Then
                           .UsePlateau = False
                       Else
                           .UsePlateau = True
                           .CumHydrocarbonAtPlateauStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                                       10 ^ 6, 10 ^ 6)
                       End If
                   End With
               Else
               End If
           End Set
       End Property
       Public Property OilWaterDeclineCutModel_CumOilAtPlateauEnd() As String 'cum hc at end of plateau, if used
           Get
               If Not UsesCutDecline Then
                   Return "#NA"
               Else
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.cutModel
                       ' Shown whenever cut decline is in use, regardless of UsePlateau, and
                       ' scaled by 1/10^6 before conversion.
                       Return ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauEnd / 10 ^ 6, PhysicalQuantityList.ftLiquidCumulative)
                   End With
               End If
           End Get
           Set(value As String)
               If UsesCutDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel.cutModel
                       .CumHydrocarbonAtPlateauEnd = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, _
                                                               10 ^ 6, 10 ^ 6)
                   End With
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' Not gated. This choice decides which of UsesCutDecline, UsesRateDecline and
       ''' UsesLiquidTrendDecline are True, and so which oil-water fields are editable.
       ''' </summary>
       Public Property OilWaterDeclineLiquidRateModel_CalculationType() As String
           Get
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.OilWaterDeclineModel.LiquidCalculationType)
           End Get
           Set(value As String)
               Dim enumValue As DeclineModel_OilWater.LiquidCalculationTypes
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWellProperties.ProductionModel.OilWaterDeclineModel.LiquidCalculationType = enumValue
               End If
           End Set
       End Property
       Public Property OilWaterDeclineLiquidRateModel_InitialLiquidRateDataSource() As String
           Get
               ' Gates the initial liquid rate setter below, which accepts input only under
               ' UserSpecified.
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.OilWaterDeclineModel.LiquidRateStartOption)
           End Get
           Set(value As String)
               Dim enumValue As ParameterSpecification
               If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                   MyWellProperties.ProductionModel.OilWaterDeclineModel.LiquidRateStartOption = enumValue
               End If
           End Set
       End Property

       Public Property OilWaterDeclineLiquidRateModel_InitialLiquidRate() As String
           Get
               With MyWellProperties.ProductionModel
                   ' The getter is ungated and scales LiquidRate_AtChosenStart by
                   ' FactorToConvertFromOperatingDayRateToChartRate. The setter stores the
                   ' converted entry directly, and only with liquid-trend decline and a
                   ' user-specified start.
                   Return ConvertFromFieldToGuiUnitsString(.OilWaterDeclineModel.LiquidRate_AtChosenStart * .FactorToConvertFromOperatingDayRateToChartRate, PhysicalQuantityList.ftLiquidRate)
               End With
           End Get
           Set(value As String)
               With MyWellProperties.ProductionModel.OilWaterDeclineModel
                   If UsesLiquidTrendDecline AndAlso .LiquidRateStartOption = ParameterSpecification.UserSpecified Then
                       .LiquidRate_AtChosenStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate)
                   Else
                   End If
               End With
           End Set
       End Property
       Public Property OilWaterDeclineLiquidRateModel_TerminalLiquidRate() As String
           Get
               With MyWellProperties.ProductionModel.OilWaterDeclineModel
                   ' Reads LiquidRate_Terminal with no chart-rate factor. The setter needs only
                   ' UsesLiquidTrendDecline, not a user-specified start option.
                   Return ConvertFromFieldToGuiUnitsString(.LiquidRate_Terminal, PhysicalQuantityList.ftLiquidRate)
               End With
           End Get
           Set(value As String)
               If UsesLiquidTrendDecline Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel
                       .LiquidRate_Terminal = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidRate)
                   End With
               Else
               End If
           End Set
       End Property
       Public Property OilWaterDeclineCutModel_WaterCutAtDeclineStart() As String
           Get
               With MyWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                   ' The getter is ungated and moves the cut model to CumHydrocarbonForInputOfRate
                   ' before reading. It returns 1 minus HydrocarbonCut as a Double implicitly
                   ' converted to String, with no unit conversion, so a cut of 0.7 shows as 0.3.
                   .MoveToPointOnCurves_CumHC(.CumHydrocarbonForInputOfRate)
                   Return 1 - .HydrocarbonCut

               End With
           End Get
           Set(value As String)
               With MyWellProperties.ProductionModel.OilWaterDeclineModel.cutModel
                   If UsesCutDecline AndAlso .PredictionStartOption = ParameterSpecification.UserSpecified _
                       AndAlso .ParentModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                       ' hcAtStart holds the entered water cut, and 1 minus it is stored, so an
                       ' entry of 0.3 stores 0.7. It is stored either as HydrocarbonCutOnPlateau
                       ' or, in prediction-start mode, through
                       ' SetPlateau_dQ_dX_with_dQ_dX_And_CumHC with the Well's CumOilAtPredStart.
                       Dim hcAtStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                       If InputForDeclinesIsOnPlateauNotPredictionStart Then
                           .HydrocarbonCutOnPlateau = 1 - hcAtStart
                       Else
                           .SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(1 - hcAtStart, MyWell.CumOilAtPredStart)
                       End If
                   End If
               End With
           End Set
       End Property
       Public Property GasDecline_CurveType() As String
           Get
               ' Gas decline fields are gated by ProductionModel.UsingGasDecline rather than by
               ' testing the model type directly.
               If Not MyWellProperties.ProductionModel.UsingGasDecline Then
                   Return "#NA"
               Else
                   Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.GasDeclineModel.Equation)
               End If
           End Get
           Set(value As String)
               Dim enumValue As DeclineModel.DeclineEquation
               If MyWellProperties.ProductionModel.UsingGasDecline Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       MyWellProperties.ProductionModel.GasDeclineModel.Equation = enumValue
                   End If
               End If
           End Set
       End Property
       ''' <summary>
       ''' Only the exponential equation shows and accepts .ac. Other equations show "" rather than
       ''' "#NA".
       ''' </summary>
       Public Property GasDecline_a() As String
           Get
               If MyWellProperties.ProductionModel.UsingGasDecline Then
                   With MyWellProperties.ProductionModel.GasDeclineModel
                       Select Case .Equation
                           Case DeclineModel.DeclineEquation.ftExponential
                               Return ConvertFromFieldToGuiUnitsString(.ac, PhysicalQuantityList.ftOther)
                           Case Else
                               Return ""
                       End Select
                   End With
               Else
                   Return ""
               End If
           End Get
           Set(value As String)
               If MyWellProperties.ProductionModel.UsingGasDecline Then
                   With MyWellProperties.ProductionModel.GasDeclineModel
                       If .Equation = DeclineModel.DeclineEquation.ftExponential Then
                           .ac = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                       Else
                       End If
                   End With
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' Exponential maps to .bc and hyperbolic to .bh, both readable and writable; other
       ''' equations show "" and drop edits. In the oil-water models, by contrast, exponential shows
       ''' "#NA" for b.
       ''' </summary>
       Public Property GasDecline_b() As String
           Get
               If MyWellProperties.ProductionModel.UsingGasDecline Then
                   With MyWellProperties.ProductionModel.GasDeclineModel
                       Select Case .Equation
                           Case DeclineModel.DeclineEquation.ftExponential
                               Return ConvertFromFieldToGuiUnitsString(.bc, PhysicalQuantityList.ftOther)
                           Case DeclineModel.DeclineEquation.ftHyperbolic
                               Return ConvertFromFieldToGuiUnitsString(.bh, PhysicalQuantityList.ftOther)
                           Case Else
                               Return ""
                       End Select
                   End With
               Else
                   Return ""
               End If
           End Get
           Set(value As String)
               If MyWellProperties.ProductionModel.UsingGasDecline Then
                   With MyWellProperties.ProductionModel.GasDeclineModel
                       Select Case .Equation
                           Case DeclineModel.DeclineEquation.ftExponential
                               .bc = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                           Case DeclineModel.DeclineEquation.ftHyperbolic
                               .bh = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther)
                           Case Else
                       End Select
                   End With
               End If
           End Set
       End Property
       Public Property GasDecline_GasRateUR() As String
           Get
               ' The getter is ungated and passes 1/10^9 and 1/10^6. The setter passes the
               ' reciprocals, and writes only when gas decline is used and the model takes UR
               ' input.
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.GasDeclineModel.TechnicalUR, PhysicalQuantityList.ftGasCumulative, _
                                                       1 / 10 ^ 9, 1 / 10 ^ 6)
           End Get
           Set(value As String)
               If Not MyWellProperties.ProductionModel.UsingGasDecline Then

               Else
                   If Not UserInputsDeclineRateNotUR Then
                       MyWellProperties.ProductionModel.GasDeclineModel.TechnicalUR = _
                           ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, _
                                                       10 ^ 9, 10 ^ 6)
                   Else
                   End If
               End If
           End Set
       End Property
       Public Property GasDecline_RateDecline() As String
           Get
               ' Reads d_Nominal_PerOperatingYear without gating and without moving the curve
               ' first, unlike the oil-water rate getter.
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.GasDeclineModel.d_Nominal_PerOperatingYear, PhysicalQuantityList.ftOther)
           End Get
           Set(value As String)
               If Not MyWellProperties.ProductionModel.UsingGasDecline Then

               Else
                   If UserInputsDeclineRateNotUR Then
                       ' The converted entry is divided by 365.25, then the gas model is refitted
                       ' with the same plateau or prediction-start anchor logic as the oil-water
                       ' rate decline.
                       Dim res = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftOther) / 365.25
                       With MyWellProperties.ProductionModel.GasDeclineModel
                           Dim cumPoint As Double
                           Dim qdqdX_Point As Double
                           If InputForDeclinesIsOnPlateauNotPredictionStart Then
                               cumPoint = .CumHydrocarbonAtPlateauEnd
                               qdqdX_Point = .dq_dX_OnPlateau
                           Else
                               cumPoint = .CumHydrocarbonAtPredictionStart
                               .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPredictionStart)
                               qdqdX_Point = .dq_dX
                           End If
                           Dim cumPointForUTX As Double = cumPoint
                           If .PredictionStartOption <> ParameterSpecification.UserSpecified Then
                               qdqdX_Point = .dQ_dXatPointThatPredictionStartHonours
                               cumPointForUTX = .CumHydrocarbonAtPointThatPredictionStartHonours
                           Else
                               'Setting the values will ensure they are not honoured
                           End If
                           .SetParametersFrom_D_and_dQ_dX(res, cumPoint, qdqdX_Point, cumPointForUTX)
                       End With
                   Else
                   End If
               End If
           End Set
       End Property
       Public Property GasDecline_CumGasAtPlateauStart() As String 'gp at start of plateau, if used
           Get
               With MyWellProperties.ProductionModel
                   ' Shows the gas plateau-start cumulative with 1/10^9 and 1/10^6 when the
                   ' plateau is on, and "" when gas decline is not used or the plateau is off.
                   If .UsingGasDecline Then
                       If .GasDeclineModel.UsePlateau Then
                           Return ConvertFromFieldToGuiUnitsString(.GasDeclineModel.CumHydrocarbonAtPlateauStart, PhysicalQuantityList.ftGasCumulative, _
                                                                   1 / 10 ^ 9, 1 / 10 ^ 6)
                       Else
                           Return ""
                       End If
                   Else
                       Return ""
                   End If
               End With
           End Get
           Set(value As String)
               If Not MyWellProperties.ProductionModel.UsingGasDecline Then
               Else
                   ' Blank text turns the gas plateau off and keeps the stored start cumulative.
                   ' Other text turns the plateau on and stores the cumulative with factors 10^9
                   ' and 10^6.
                   If String.IsNullOrWhiteSpace(value) Then
                       MyWellProperties.ProductionModel.GasDeclineModel.UsePlateau = False
                   Else
                       MyWellProperties.ProductionModel.GasDeclineModel.UsePlateau = True
                       MyWellProperties.ProductionModel.GasDeclineModel.CumHydrocarbonAtPlateauStart = _
                                           ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, _
                                                                   10 ^ 9, 10 ^ 6)
                   End If
               End If
           End Set
       End Property
       Public Property GasDecline_CumGasAtPlateauEnd() As String 'gp at end of plateau, if used
           Get
               With MyWellProperties.ProductionModel
                   If .UsingGasDecline Then
                       ' Shown whenever gas decline is used, regardless of UsePlateau.
                       Return ConvertFromFieldToGuiUnitsString(.GasDeclineModel.CumHydrocarbonAtPlateauEnd, PhysicalQuantityList.ftGasCumulative, _
                                                                              1 / 10 ^ 9, 1 / 10 ^ 6)
                   Else
                       Return ""
                   End If
               End With
           End Get
           Set(value As String)
               If Not MyWellProperties.ProductionModel.UsingGasDecline Then
               Else
                   MyWellProperties.ProductionModel.GasDeclineModel.CumHydrocarbonAtPlateauEnd = _
                           ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasCumulative, _
                                                                   10 ^ 9, 10 ^ 6)
               End If
           End Set
       End Property
       Public Property GasDecline_InitialGasRate() As String
           Get
               With MyWellProperties.ProductionModel
                   If .UsingGasDecline Then
                       ' Reads HydrocarbonRate without first calling MoveToPointOnCurves_CumHC and
                       ' without the chart-rate factor, unlike the oil rate getter.
                       Return ConvertFromFieldToGuiUnitsString(.GasDeclineModel.HydrocarbonRate, PhysicalQuantityList.ftGasRate, _
                                                         1 / 1000, 1) 'ft  for gas production rate is in mscf/d
                   Else
                       Return ""
                   End If
               End With
           End Get
           Set(value As String)
               With MyWellProperties.ProductionModel.GasDeclineModel
                   If MyWellProperties.ProductionModel.UsingGasDecline Then
                       ' Writes need a user-specified prediction start and the
                       ' UserSpecifiesParameters fit option. The prediction-start branch anchors
                       ' at MyWellProperties.CumProdGasAtPredStart, whereas the oil setters use
                       ' the Well's CumOilAtPredStart.
                       If .PredictionStartOption = ParameterSpecification.UserSpecified _
                           AndAlso .ParentModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                           If InputForDeclinesIsOnPlateauNotPredictionStart Then
                               .dq_dX_OnPlateau = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate, _
                                                         1000, 1)
                           Else
                               .SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasRate, _
                                                         1000, 1), MyWellProperties.CumProdGasAtPredStart)
                           End If
                       Else
                       End If
                   Else
                   End If
               End With
           End Set
       End Property
       Public Property GasDecline_InitialGasRateDataSource() As String
           Get
               ' The getter is ungated. This option gates the initial gas rate setter and, for
               ' GasOnly models, the initial CGR and WGR setters.
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.GasDeclineModel.PredictionStartOption)
           End Get
           Set(value As String)
               Dim enumValue As ParameterSpecification
               If MyWellProperties.ProductionModel.UsingGasDecline Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       MyWellProperties.ProductionModel.GasDeclineModel.PredictionStartOption = enumValue
                   End If
               End If
           End Set
       End Property
       Public Property GasDecline_CGRWGRDataSource() As String
           Get
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                   ' Only GasOnly models show or accept this source. The value is read and written
                   ' through CgrWgrStartOption indexed by MaintainTechUR.
                   Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.GasDeclineModel.CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR))
               Else
                   Return "#NA"
               End If
           End Get
           Set(value As String)
               Dim enumValue As ParameterSpecification
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       ' This writes the same CGR/WGR source that the getter shows.
                       MyWellProperties.ProductionModel.GasDeclineModel.CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = enumValue
                   End If
               End If
           End Set
       End Property
       Public Property GasDecline_InitialCGR() As String 'liquid condensate rate in bbl/ 1 mmscf / d
           Get
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                   ' The stored CGR is multiplied by 10^3 for display, and the converted entry is
                   ' multiplied by 1/10^3 for storage; a stored 0.05 reaches the converter as 50.
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.GasDeclineModel.Cgr_AtChosenStart * 10 ^ 3, PhysicalQuantityList.ftCGR)
               Else
                   Return "#NA"
               End If
           End Get
           Set(value As String)
               With MyWellProperties.ProductionModel.GasDeclineModel
                   ' The write condition tests the gas model's PredictionStartOption, not the
                   ' CgrWgrStartOption edited through GasDecline_CGRWGRDataSource.
                   If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly _
                       AndAlso .PredictionStartOption = ParameterSpecification.UserSpecified Then
                       .Cgr_AtChosenStart = (1 / 10 ^ 3) * ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftCGR)
                   Else
                   End If
               End With
           End Set
       End Property
       Public Property GasDecline_TerminalCGR() As String
           Get
               ' GasOnly models only, with the same 10^3 scaling. The setter has no
               ' prediction-start condition.
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.GasDeclineModel.Cgr_Terminal * 10 ^ 3, PhysicalQuantityList.ftCGR)
               Else
                   Return "#NA"
               End If
           End Get
           Set(value As String)
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                   MyWellProperties.ProductionModel.GasDeclineModel.Cgr_Terminal = (1 / 10 ^ 3) * _
                       ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftCGR)
               Else
               End If
           End Set
       End Property
       Public Property GasDecline_InitialWGR() As String 'bbl/MMscf/d
           Get
               ' Same 10^3 scaling as the CGR properties, but the getter is ungated, so models
               ' that are not GasOnly show the stored WGR instead of "#NA".
               Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.GasDeclineModel.Wgr_AtChosenStart * 10 ^ 3, PhysicalQuantityList.ftCGR)
           End Get
           Set(value As String)
               With MyWellProperties.ProductionModel.GasDeclineModel
                   If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly _
                       AndAlso .PredictionStartOption = ParameterSpecification.UserSpecified Then
                       .Wgr_AtChosenStart = (1 / 10 ^ 3) * ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftCGR)
                   Else
                   End If
               End With
           End Set
       End Property
       Public Property GasDecline_TerminalWGR() As String 'bbl/MMscf/d
           Get
                   ' Also ungated on read. The setter applies the 1/10^3 scale for GasOnly models
                   ' only.
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.GasDeclineModel.Wgr_Terminal * 10 ^ 3, PhysicalQuantityList.ftCGR)
           End Get
           Set(value As String)
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                   MyWellProperties.ProductionModel.GasDeclineModel.Wgr_Terminal = (1 / 10 ^ 3) * _
                       ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftCGR)
               Else
               End If
           End Set
       End Property
       Public Property GasDecline_CGRIsChangingInPlateau As Boolean
           Get
               ' GasOnly models only; other types read False, and their writes are dropped.
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                   Return MyWellProperties.ProductionModel.GasDeclineModel.IsCgrChangingInPlateau
               Else
                   Return False
               End If
           End Get
           Set(value As Boolean)
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                   MyWellProperties.ProductionModel.GasDeclineModel.IsCgrChangingInPlateau = value
               Else
               End If
           End Set
       End Property

       Public Property OilWaterGasDecline_GasOption() As String
           Get
               ' The getter shows the option for any model type, but writes are accepted only for
               ' the Decline type, not GasOnly.
               Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.GasOptionWithDecline)
           End Get
           Set(value As String)
               Dim enumValue As ProductionModel.GasOptionsWithDecline
               If MyWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       MyWellProperties.ProductionModel.GasOptionWithDecline = enumValue
                   End If
               End If
           End Set
       End Property
       Public ReadOnly Property GasOptionUsesFGLRTrend As Boolean
           Get
               ' True only for a Decline model whose gas option is FglrTrend. Because
               ' GasOptionWithDecline holds one value, at most one of this and
               ' GasOptionUsesGORTrend is True.
               If MyWellProperties.ProductionModel.ProductionModelType <> ProductionModel.ProductionModelTypes.Decline _
                   OrElse MyWellProperties.ProductionModel.GasOptionWithDecline <> ProductionModel.GasOptionsWithDecline.FglrTrend Then
                   Return False
               Else
                   Return True
               End If
           End Get
       End Property
       Public ReadOnly Property GasOptionUsesGORTrend As Boolean
           Get
               If MyWellProperties.ProductionModel.ProductionModelType <> ProductionModel.ProductionModelTypes.Decline _
                   OrElse MyWellProperties.ProductionModel.GasOptionWithDecline <> ProductionModel.GasOptionsWithDecline.GorTrend Then
                   Return False
               Else
                   Return True
               End If
           End Get
       End Property
       Public Property OilWaterGasDecline_FGLRTrend_InitialFGLR() As String
           Get
               If Not GasOptionUsesFGLRTrend Then
                   Return "#NA"
               Else
                   ' Initial and equilibrium FGLR both convert as ftGOR and are editable only
                   ' under the FGLR trend option.
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.FGLRmodel.InitialFGLR, PhysicalQuantityList.ftGOR)
               End If
           End Get
           Set(value As String)
               If GasOptionUsesFGLRTrend Then
                   With MyWellProperties.ProductionModel.FGLRmodel
                       .InitialFGLR = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR)
                   End With
               Else
               End If
           End Set
       End Property
       Public Property OilWaterGasDecline_FGLRTrend_EquilibriumFGLR() As String
           Get
               If Not GasOptionUsesFGLRTrend Then
                   Return "#NA"
               Else
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.FGLRmodel.EquilibriumFGLR, PhysicalQuantityList.ftGOR)
               End If
           End Get
           Set(value As String)
               If GasOptionUsesFGLRTrend Then
                   With MyWellProperties.ProductionModel.FGLRmodel
                       .EquilibriumFGLR = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR)
                   End With
               Else
               End If
           End Set
       End Property
       Public Property OilWaterGasDecline_FGLRTrend_GasBreakthrough() As String 'Np at which pred. FGLR half-re-equilibrated to initial FGLR
           Get
               If Not GasOptionUsesFGLRTrend Then
                   Return "#NA"
               Else
                   ' Converted as a liquid cumulative with factors 1/10^6 on read and 10^6 on
                   ' write.
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.FGLRmodel.GasBreakThroughHalfLife, _
                                                               PhysicalQuantityList.ftLiquidCumulative, 1 / 10 ^ 6, 1 / 10 ^ 6)
               End If
           End Get
           Set(value As String)
               If GasOptionUsesFGLRTrend Then
                   With MyWellProperties.ProductionModel.FGLRmodel
                       .GasBreakThroughHalfLife = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidCumulative, 10 ^ 6, 10 ^ 6)
                   End With
               Else
               End If
           End Set
       End Property
       Public Property OilWaterGasDecline_GORTrend_GORDataSource() As String
           Get
               If Not GasOptionUsesGORTrend Then
                   Return "#NA"
               Else
                   ' Reads and writes OilWaterDeclineModel indexed by MaintainTechUR, the same
                   ' expression the InitialGOR setter tests for UserSpecified.
                   Return EnumDescriptorUtilities.GetEnumDescription(MyWellProperties.ProductionModel.OilWaterDeclineModel(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR))
               End If
           End Get
           Set(value As String)
               Dim enumValue As ParameterSpecification
               If GasOptionUsesGORTrend Then
                   If EnumDescriptorUtilities.TryParseEnumDescription(value, enumValue) Then
                       MyWellProperties.ProductionModel.OilWaterDeclineModel(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = enumValue
                   End If
               End If
           End Set
       End Property
       Public Property OilWaterGasDecline_GORTrend_InitialGOR() As String
           Get
               If Not GasOptionUsesGORTrend Then
                   Return "#NA"
               Else
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.OilWaterDeclineModel.Gor_AtChosenStart, PhysicalQuantityList.ftGOR)
               End If
           End Get
           Set(value As String)
               ' The setter needs both the GOR-trend option and a UserSpecified data source.
               ' TerminalGOR below needs only the GOR-trend option.
               If GasOptionUsesGORTrend AndAlso MyWellProperties.ProductionModel.OilWaterDeclineModel(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel
                       .Gor_AtChosenStart = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR)
                   End With
               Else
               End If
           End Set
       End Property
       Public Property OilWaterGasDecline_GORTrend_TerminalGOR() As String
           Get
               If Not GasOptionUsesGORTrend Then
                   Return "#NA"
               Else
                   Return ConvertFromFieldToGuiUnitsString(MyWellProperties.ProductionModel.OilWaterDeclineModel.Gor_Terminal, PhysicalQuantityList.ftGOR)
               End If
           End Get
           Set(value As String)
               If GasOptionUsesGORTrend Then
                   With MyWellProperties.ProductionModel.OilWaterDeclineModel
                       ' Terminal GOR converts as ftGOR and is shown as "#NA" outside the
                       ' GOR-trend option.
                       .Gor_Terminal = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGOR)
                   End With
               Else
               End If
           End Set
       End Property
       ''' <summary>
       ''' A second pair of accessors over the same Well flags as IsIncludedStochasticReserves and
       ''' IsIncludedInStochasticRates.
       ''' </summary>
       Public Property IsInStochasticReserves As Boolean
           Get
               Return MyWell.InStochasticReserves
           End Get
           Set(value As Boolean)
               MyWell.InStochasticReserves = value
           End Set
       End Property
       Public Property IsInStochasticRates As Boolean
           Get
               Return MyWell.InStochasticRates
           End Get
           Set(value As Boolean)
               MyWell.InStochasticRates = value
           End Set
       End Property
       ''' <summary>
       ''' The UR adjustments run first, so EnsureSuitableForNetwork, AutoFitDeclinesNowIfNecessary
       ''' and RequireReCalculationOfOilAndGasUrLimits, called in that order, all see the adjusted
       ''' values.
       ''' </summary>
       Public Overrides Sub ValidateAndRefresh()
           With MyWellProperties
               ' Each decline model is tested for Nothing before use, so a production model
               ' lacking one of them skips that adjustment instead of failing.
               If .ProductionModel.OilWaterDeclineModel IsNot Nothing Then
                   With .ProductionModel.OilWaterDeclineModel.CutModel
                       ' A technical UR at or below the prediction-start cumulative is raised to
                       ' that cumulative plus 1. With a cumulative of 5,000,000, a UR of 4,000,000
                       ' or 5,000,000 becomes 5,000,001, which keeps the derived cut reserves
                       ' above zero.
                       If .TechnicalUR <= .CumHydrocarbonAtPredictionStart Then
                           .TechnicalUR = .CumHydrocarbonAtPredictionStart + 1
                       End If
                       ' The rate model's UR is compared with the cut model's
                       ' CumHydrocarbonAtPredictionStart, reached through
                       ' ParentOilWaterDeclineModel, and raised to that cumulative plus 1.
                       If .ParentOilWaterDeclineModel.RateModel.TechnicalUR <= .CumHydrocarbonAtPredictionStart Then .ParentOilWaterDeclineModel.RateModel.TechnicalUR = .CumHydrocarbonAtPredictionStart + 1
                   End With
               End If
               If .ProductionModel.GasDeclineModel IsNot Nothing Then
                   With .ProductionModel.GasDeclineModel
                       ' The gas model is compared against its own prediction-start cumulative,
                       ' using the same plus-1 rule.
                       If .TechnicalUR <= .CumHydrocarbonAtPredictionStart Then .TechnicalUR = .CumHydrocarbonAtPredictionStart + 1
                   End With
               End If
               ' These three calls run on every refresh, whether or not either decline model
               ' exists.
               .ProductionModel.EnsureSuitableForNetwork()
               .ProductionModel.AutoFitDeclinesNowIfNecessary()
               .RequireReCalculationOfOilAndGasUrLimits()
           End With
       End Sub
   End Class
