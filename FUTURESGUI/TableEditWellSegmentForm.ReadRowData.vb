' Fills one row of the well-segment edit grid from the matching well's scenario properties. The
' grid is keyed by column header text, and each value is converted to GUI units or mapped to a
' display string. ReadRowDataFromEntity first lets the base form fill its shared columns. It then
' writes the well-specific cells, including whichever production-model and decline-model cells
' apply to the well's model type. Once the cells are filled, it runs the row's enabling helpers
' and applies approval-based row disabling. The m_ReadingRowDataFromEntity flag is set for the
' duration of the fill.
Imports FUTURES.Core
Imports FUTURES.Core.Utilities
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Imports System.Math
Imports System.ComponentModel
Imports FuturesGUI

Partial Public Class TableEditWellSegmentForm
    Inherits TableEditFormUnbound

#Region "Read Form Data From Entity"

    ''' <summary>
    ''' Writes the entity's values into xRow cell by cell. Cells whose branch is not taken keep
    ''' whatever value they already held, so several columns are only meaningful for certain model
    ''' or network types. Throws ApplicationException for an unexpected gas option or local
    ''' reservoir pressure option.
    ''' </summary>
    Protected Overrides Sub ReadRowDataFromEntity(xRow As DataGridViewRow, xEntity As EntityInScenario)
        ' The flag is raised before any cell is written, including the base-class cells. It is
        ' lowered only by the last statement of the With block, so it stays True if either of the
        ' throws below is reached.
        m_ReadingRowDataFromEntity = True

        'call parent's ReadRowDataFromEntity, since will need to read columns included there too.
        MyBase.ReadRowDataFromEntity(xRow, xEntity)

        ' This is an implicit narrowing conversion from EntityInScenario. It raises
        ' InvalidCastException if the entity is not a WellProperties. The typed variable is also
        ' how nested With blocks below reach the well entity once the bare dot points at an inner
        ' object.
        Dim xEntity2 As WellProperties = xEntity
        With xEntity2
            xRow.Cells("Scenario").Value = xEntity2.ParentScenario.ScenarioName
            xRow.Cells("Well Name").Value = .Well.Name
            xRow.Cells("Omit from Impact Report").Value = .Well.OmitFromImpactReport

            'aspects taken from parent unit as modifying multiple times.
            'stuff that modifies 2 grid cells
            For Each Categorisation In ParentModel.CategorisationsApplyingToType(GetType(Well))
                ' One column exists per categorisation that applies to wells. A cell is written
                ' only when the well has a category for that categorisation, so uncategorised
                ' wells leave their cell untouched.
                Dim Category = xEntity2.Well.GetCategory(Categorisation)
                If Not IsNothing(Category) Then
                    xRow.Cells(Categorisation.TextForTableEditColumn).Value = Category.Name
                End If
            Next
            xRow.Cells("Reservoir").Value = .Well.ParentReservoir.Name
            xRow.Cells("Parent Node").Value = .Well.ParentNode.Name
            xRow.Cells("Well Count").Value = .WellCountContribution
            xRow.Cells("Stochastic Reserves").Value = .Well.InStochasticReserves
            xRow.Cells("Stochastic Rates").Value = .Well.InStochasticRates

            ' Uptime is shown as stored, with no unit conversion.
            xRow.Cells("Well Uptime").Value = .UptimeFactor
            ' The "Date on stream" column is filled from TerminationDate.
            xRow.Cells("Date on stream").Value = .TerminationDate
            ' The stored cost is scaled to millions for display. For example, 2,500,000 becomes
            ' 2.5.
            xRow.Cells("Cost").Value = 0.000001 * .Cost 'convert cost to millions
            xRow.Cells("Currency").Value = .Well.CurrencyUnit
            xRow.Cells("Cash-Flow").Value = .Well.CashFlowName


            ' A well with no activity group gets an empty string rather than a stale name.
            If Not IsNothing(.Well.ActivityGroup) Then
                xRow.Cells("Activity Group").Value = .Well.ActivityGroup.Name
            Else
                xRow.Cells("Activity Group").Value = ""
            End If
            ' Only ToGroupEnd shows the end link. Every other linkage value is shown as a link to
            ' the group start.
            If .CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd Then
                xRow.Cells("Activity Group Link").Value = "Link to Group End"
            Else
                xRow.Cells("Activity Group Link").Value = "Link to Group Start"
            End If

            ' The lag is written as its ToString text, not through a unit conversion.
            xRow.Cells("Activity Group Lag").Value = .CompletionLag.ToString

            ' The "BHP Limit" column reads ManifoldPressureLimit. It is converted as a pressure
            ' from field to GUI units with unit scale factors.
            xRow.Cells("BHP Limit").Value = ConvertFromFieldToGuiUnitsString(.ManifoldPressureLimit, PhysicalQuantityList.ftPressure, 1, 1)
            xRow.Cells("Calculate THP").Value = xEntity2.IsCalculatingPressures
            ' Any option other than the two honour options is shown as "User specified". The same
            ' three-way mapping is repeated below for every start and limit option in this method.
            Select Case xEntity2.ThpLimitOption
                Case ParameterSpecification.HonorLastPriorHistorical
                    xRow.Cells("THP Limit Option").Value = "Honor last prior historical"
                Case ParameterSpecification.HonorLastPriorWellTest
                    xRow.Cells("THP Limit Option").Value = "Honor last prior well-test"
                Case Else
                    xRow.Cells("THP Limit Option").Value = "User specified"
            End Select

            xRow.Cells("THP Limit").Value = ConvertFromFieldToGuiUnitsString(.ThpLimit, PhysicalQuantityList.ftPressure, 1, 1)


            ' The tubing name is written only when a top pipeline exists. RemoveDBNullsFromString
            ' is given an empty string as its fallback.
            If Not IsNothing(xEntity2.TopPipeline) Then
                xRow.Cells("Tubing Name").Value = RemoveDBNullsFromString(xEntity2.TopPipeline.DatabaseLongName, "")
            End If

            ' Boolean flags like this one are written directly, so the column must accept a
            ' Boolean value.
            xRow.Cells("Extrapolate VFP Table").Value = xEntity2.IsAllowedToExtrapolatePipelineTable

            xRow.Cells("Unstable Flow Uptime Loss").Value = ConvertFromFieldToGuiUnitsString(.UnstableFlowUptimeLoss, PhysicalQuantityList.ftOther, 1, 1)

            ' TopChoke is read here and again for the abandonment limits below.
            xRow.Cells("Controllable Pressure Drop").Value = .TopChoke.ControllablePressureDrop

            xRow.Cells("Report Flow-Pressure Relation").Value = xEntity2.Well.ReportFlowPressureRelationFlag

            ' A NaN density means no value is set, and it is shown as a blank cell rather than a
            ' converted number.
            If Double.IsNaN(.APIatZeroCumOil) Then
                xRow.Cells("Original oil density").Value = ""
            Else
                xRow.Cells("Original oil density").Value = ConvertFromFieldToGuiUnitsString(.APIatZeroCumOil, PhysicalQuantityList.ftOilDensity, 1, 1)
            End If

            If Double.IsNaN(.delAPI_delCumOil) Then
                xRow.Cells("dDensity_dCumOil").Value = ""
            Else
                ' The density-gradient column passes 1000000.0 for both trailing scale factors of
                ' the conversion call.
                xRow.Cells("dDensity_dCumOil").Value = ConvertFromFieldToGuiUnitsString(.delAPI_delCumOil, PhysicalQuantityList.ftDelOilDensityDelOil, 1000000.0, 1000000.0)
            End If

            ' Cumulatives at prediction start depend on the network type. Liquid cumulatives are
            ' divided by 1,000,000 before conversion, so 3,200,000 becomes 3.2. Gas is passed
            ' unscaled with the gas scale pair used throughout. A network type outside these three
            ' cases leaves all three cells unchanged.
            Select Case xEntity2.Well.ParentNetwork.NetworkType
                Case NetworkTypeList.ftProduction
                    xRow.Cells("Oil at start").Value = ConvertFromFieldToGuiUnitsString(xEntity2.Well.CumOilAtPredStart / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                    xRow.Cells("Total Gas at start").Value = ConvertFromFieldToGuiUnitsString(xEntity2.Well.CumTotalGasAtPredStart, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                    xRow.Cells("Water at start").Value = ConvertFromFieldToGuiUnitsString(xEntity2.Well.CumWaterAtPredStart / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                Case NetworkTypeList.ftGasInjection
                    ' Gas-injection wells show the literal text "0.0" for oil and water, since
                    ' only injected gas has a cumulative here.
                    xRow.Cells("Oil at start").Value = "0.0"
                    xRow.Cells("Total Gas at start").Value = ConvertFromFieldToGuiUnitsString(xEntity2.Well.CumGasInjAtPredStart, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                    xRow.Cells("Water at start").Value = "0.0"
                Case NetworkTypeList.ftWaterInjection
                    ' Water-injection wells likewise show "0.0" for oil and gas and report only
                    ' injected water.
                    xRow.Cells("Oil at start").Value = "0.0"
                    xRow.Cells("Total Gas at start").Value = "0.0"
                    xRow.Cells("Water at start").Value = ConvertFromFieldToGuiUnitsString(xEntity2.Well.CumWaterInjAtPredStart / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
            End Select
            ' Both branches write the cell explicitly, so a reused row never keeps an old check
            ' state.
            If xEntity2.Well.ReadCumsAtPredStartFromHistFlag Then
                xRow.Cells("Read from Historical").Value = True
            Else
                xRow.Cells("Read from Historical").Value = False
            End If

            ' Only the three listed profile types produce text. Any other value leaves the cell as
            ' it was.
            Select Case xEntity2.Well.ProfileType
                Case xEntity2.Well.ProfileTypes.Simple
                    xRow.Cells("Profile Type").Value = "Simple"
                Case xEntity2.Well.ProfileTypes.Infill
                    xRow.Cells("Profile Type").Value = "Infill"
                Case xEntity2.Well.ProfileTypes.Increment
                    xRow.Cells("Profile Type").Value = "Incremental"
            End Select

            ' The recipient enum maps one-to-one to the combo text. Other values leave the cell
            ' unchanged.
            Select Case xEntity2.Well.IncrementRecipient
                Case xEntity2.Well.IncrementRecipients.Reservoir
                    xRow.Cells("Accelerate from / Increment to").Value = "Reservoir"
                Case xEntity2.Well.IncrementRecipients.NodeAllLowerWells
                    xRow.Cells("Accelerate from / Increment to").Value = "Node (all wells)"
                Case xEntity2.Well.IncrementRecipients.NodeDirectDescendentWells
                    xRow.Cells("Accelerate from / Increment to").Value = "Node (direct descendent wells)"
                Case xEntity2.Well.IncrementRecipients.NodeAllLowerWellsWithSameReservoir
                    xRow.Cells("Accelerate from / Increment to").Value = "Node (all wells) With Same Reservoir"
                Case xEntity2.Well.IncrementRecipients.NodeDirectDescendentWellsWithSameReservoir
                    xRow.Cells("Accelerate from / Increment to").Value = "Node (direct descendent wells) With Same Reservoir"
                Case xEntity2.Well.IncrementRecipients.IndividualWell
                    xRow.Cells("Accelerate from / Increment to").Value = "Individual well"
                    ' The single-well name is filled only for the IndividualWell recipient and
                    ' only when that well is set.
                    If Not IsNothing(xEntity2.Well.SingleWellForIncAcc) Then
                        xRow.Cells("Name of Single Well for Acc./Incr.").Value = xEntity2.Well.SingleWellForIncAcc.Name
                    End If
            End Select

            ' The rates branch writes "Primary Control" and the pressures branch writes "PrImary
            ' Control".
            If .PrimaryControlIsProdModelRates Then
                xRow.Cells("Primary Control").Value = "Rates"
            Else
                xRow.Cells("PrImary Control").Value = "Pressures"
            End If


            ' The table index variable picks both the look-up label and the units for the two join
            ' cumulatives. Liquid quantities use the pair 0.000001, 0.000001, gas uses
            ' 0.000000001, 0.000001, and operating days are converted with unit factors. An
            ' unlisted index variable leaves all three cells unchanged.
            Select Case .ProductionModel.Table.IndexVariable
                Case TableIndexVariables.ftOil
                    xRow.Cells("Table Look-up By").Value = "Cumulative Oil"
                    xRow.Cells("Table Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                    xRow.Cells("Historical Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                Case TableIndexVariables.ftProdGas
                    ' This label string ends with a trailing space, so it must match the column's
                    ' item text exactly.
                    xRow.Cells("Table Look-up By").Value = "Cumulative Prod Gas "
                    xRow.Cells("Table Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                    xRow.Cells("Historical Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                Case TableIndexVariables.ftInjectionGas
                    xRow.Cells("Table Look-up By").Value = "Cumulative Inj Gas"
                    xRow.Cells("Table Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                    xRow.Cells("Historical Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                Case TableIndexVariables.ftInjectionWater
                    xRow.Cells("Table Look-up By").Value = "Cumulative Inj Water"
                    xRow.Cells("Table Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                    xRow.Cells("Historical Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                Case TableIndexVariables.ftOperatingDays
                    xRow.Cells("Table Look-up By").Value = "Operating Days"
                    xRow.Cells("Table Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinTableCumulative, PhysicalQuantityList.ftOther, 1, 1)
                    xRow.Cells("Historical Cumulative Value").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.TableFromProfile.JoinHistoricalCumulative, PhysicalQuantityList.ftOther, 1, 1)
            End Select

            ' The join option is displayed through GetEnumDescription rather than a hand-written
            ' Select Case.
            xRow.Cells("Join of Table to History").Value = EnumDescriptorUtilities.GetEnumDescription(.ProductionModel.TableFromProfile.JoinOption)

            ' Only the two autofit options have their own text. Any other option is shown as
            ' "Manually fit".
            Select Case .ProductionModel.DeclineFitOption
                Case ProductionModel.DeclineFitOptions.AutoFitHistoricalData
                    xRow.Cells("Decline Fit Method").Value = "Autofit to historical data"
                Case ProductionModel.DeclineFitOptions.AutoFitWellTestData
                    xRow.Cells("Decline Fit Method").Value = "Autofit to welltest data"
                Case Else
                    xRow.Cells("Decline Fit Method").Value = "Manually fit"
            End Select

            ' ConstantPI, Reservoir and Table handle the model type directly. Every other type
            ' falls into Case Else, which fills the gas-side decline cells. Inside Case Else, only
            ' GasOnly and Decline set the "Production Model" text.
            Select Case .ProductionModel.ProductionModelType
                Case ProductionModel.ProductionModelTypes.ConstantPI
                    xRow.Cells("Production Model").Value = "Constant II"
                Case ProductionModel.ProductionModelTypes.Reservoir
                    xRow.Cells("Production Model").Value = "Share of Reservoir Model"
                    ' The reservoir share is read from the user-specified value on the well
                    ' entity.
                    xRow.Cells("Share of Production").Value = ConvertFromFieldToGuiUnitsString(.ShareOfReservoirProductionUserSpecified, PhysicalQuantityList.ftOther, 1, 1)

                Case ProductionModel.ProductionModelTypes.Table
                    xRow.Cells("Production Model").Value = "Well Table"
                    ' Adjustability and the adjustable point count are written for every table
                    ' model. The source-run cells below are filled only for non-adjustable tables.
                    xRow.Cells("Adjustable Table").Value = .ProductionModel.TableIsAdjustable
                    xRow.Cells("Number of Points").Value = .ProductionModel.AdjTable.NumberOfAdjustablePoints
                    If Not .ProductionModel.TableIsAdjustable Then
                        ' Without a source run, neither the run name nor the entity combo is
                        ' filled. The entity combo is given a single item holding the saved entity
                        ' name.
                        If Not IsNothing(.ProductionModel.TableFromProfile.Run) Then
                            xRow.Cells("Name of Spectre").Value = .ProductionModel.TableFromProfile.Run.LongName
                            FillComboBoxCellWithSingleValue(xRow.Cells("Name of Entity"), .ProductionModel.TableFromProfile.EntityName)
                        End If
                    End If

                Case Else
                    ' GasOnly is tested inside Case Else because that branch is shared with the
                    ' other decline-based model types.
                    If .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                        xRow.Cells("Production Model").Value = "Gas Decline" 'GasRateBased o ProductionModelTypes has this string associated with it
                    End If

                    ' The gas calculation type is chosen in a fixed order: gas-rate decline first,
                    ' then FGLR trend, then GOR trend. Any other gas option throws, which stops
                    ' the row fill part-way.
                    If .ProductionModel.UsingGasDecline Then
                        xRow.Cells("Type of Gas Calculation").Value = "Gas-rate decline"

                        ' Inside this With the bare dot refers to the gas decline model.
                        ' Entity-level values must therefore be reached through xEntity2.
                        With .ProductionModel.GasDeclineModel
                            ' Hyperbolic curves show only b. The C-curve, which covers every
                            ' unlisted equation, shows both a and b. Exponential and harmonic
                            ' curves show neither.
                            Select Case .Equation
                                Case DeclineModel.DeclineEquation.ftExponential
                                    xRow.Cells("Gas-rate Decline Curve Type").Value = "Exponential"
                                Case DeclineModel.DeclineEquation.ftHyperbolic
                                    xRow.Cells("Gas-rate Decline Curve Type").Value = "Hyperbolic"
                                    xRow.Cells("Gas-rate b").Value = .bh
                                Case DeclineModel.DeclineEquation.ftHarmonic
                                    xRow.Cells("Gas-rate Decline Curve Type").Value = "Harmonic"
                                Case Else
                                    xRow.Cells("Gas-rate Decline Curve Type").Value = "C-curve"
                                    xRow.Cells("Gas-rate a").Value = .ac
                                    xRow.Cells("Gas-rate b").Value = .bc
                            End Select

                            ' This moves the model to the cumulative at which the decline rate is
                            ' entered. The recovery, nominal decline and plateau values below are
                            ' read after this move, and the initial rate is read only after the
                            ' second move. Reordering these reads relative to the two calls
                            ' changes which state they are read in.
                            .MoveToPointOnCurves_CumHC(.CumHydrocarbonForInputOfDeclineRate)

                            ' Gas ultimate recovery uses the gas cumulative scale pair
                            ' 0.000000001, 0.000001.
                            xRow.Cells("Gas-rate Gas Ultimate Recovery").Value = ConvertFromFieldToGuiUnitsString(.TechnicalUR, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                            xRow.Cells(m_Decline_d_GasRateText).Value = ConvertFromFieldToGuiUnitsString(.d_Nominal_PerOperatingYear, PhysicalQuantityList.ftOther, 1, 1)
                            ' A blank plateau-start cell means no plateau is used. The plateau-end
                            ' cell is written in both cases.
                            If .UsePlateau Then
                                xRow.Cells("Cum. Gas at Decline Plateau Start").Value = ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauStart, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
                            Else
                                xRow.Cells("Cum. Gas at Decline Plateau Start").Value = ""
                            End If
                            xRow.Cells("Cum. Gas at Decline Plateau End").Value = ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauEnd, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)

                            ' The second move goes to the cumulative at which the rate is entered,
                            ' so the rate read next belongs to that point.
                            .MoveToPointOnCurves_CumHC(.CumHydrocarbonForInputOfRate)

                            ' Gas rates pass 0.001 and 1 as the conversion factors, the same pair
                            ' used for the gas constraints and the abandonment gas rate.
                            xRow.Cells(m_DeclineInitialGasRateText).Value = ConvertFromFieldToGuiUnitsString(.HydrocarbonRate, PhysicalQuantityList.ftGasRate, 0.001, 1)

                            Select Case .PredictionStartOption
                                Case ParameterSpecification.HonorLastPriorHistorical
                                    xRow.Cells("Gas-rate Start Option").Value = "Honor last prior historical"
                                Case ParameterSpecification.HonorLastPriorWellTest
                                    xRow.Cells("Gas-rate Start Option").Value = "Honor last prior well-test"
                                Case Else
                                    xRow.Cells("Gas-rate Start Option").Value = "User specified"
                            End Select

                            ' CGR and WGR cells are filled only for GasOnly models. Other model
                            ' types reaching this branch just show "User specified" for the
                            ' CGR/WGR option.
                            If xEntity2.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                                ' The start option is queried with the MaintainTechUR setting. The
                                ' GOR and liquid-rate start options below are queried the same
                                ' way.
                                Select Case .CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                                    Case ParameterSpecification.HonorLastPriorHistorical
                                        xRow.Cells("CGR/WGR Start Option").Value = "Honor last prior historical"
                                    Case ParameterSpecification.HonorLastPriorWellTest
                                        xRow.Cells("CGR/WGR Start Option").Value = "Honor last prior well-test"
                                    Case Else
                                        xRow.Cells("CGR/WGR Start Option").Value = "User specified"
                                End Select
                                ' Ratios are multiplied by 1000 before conversion. For example,
                                ' 0.02 becomes 20, and the same factor applies to terminal CGR and
                                ' to both WGR cells.
                                xRow.Cells(m_DeclineInitialCgrText).Value = ConvertFromFieldToGuiUnitsString(.Cgr_AtChosenStart * 1000, PhysicalQuantityList.ftCGR, 1, 1)
                                xRow.Cells("Terminal CGR").Value = ConvertFromFieldToGuiUnitsString(.Cgr_Terminal * 1000, PhysicalQuantityList.ftCGR, 1, 1)
                                xRow.Cells(m_DeclineInitialWgrText).Value = ConvertFromFieldToGuiUnitsString(.Wgr_AtChosenStart * 1000, PhysicalQuantityList.ftCGR, 1, 1)
                                xRow.Cells("Terminal WGR").Value = ConvertFromFieldToGuiUnitsString(.Wgr_Terminal * 1000, PhysicalQuantityList.ftCGR, 1, 1)
                                xRow.Cells("CGR changing in Plateau").Value = .IsCgrChangingInPlateau
                            Else
                                xRow.Cells("CGR/WGR Start Option").Value = "User specified"
                            End If
                        End With

                    ' FGLR trend fills the initial and equilibrium ratios as GOR quantities. The
                    ' breakthrough half-life is converted as a liquid cumulative with the 0.000001
                    ' pair.
                    ElseIf .ProductionModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.FglrTrend Then

                        xRow.Cells("Type of Gas Calculation").Value = "FGLR trend"
                        xRow.Cells("Initial free-gas / liquid ratio").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.FGLRmodel.InitialFGLR, PhysicalQuantityList.ftGOR, 1, 1)
                        xRow.Cells("Equilibrium free-gas / liquid ratio").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.FGLRmodel.EquilibriumFGLR, PhysicalQuantityList.ftGOR, 1, 1)
                        xRow.Cells("Gas breakthrough").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.FGLRmodel.GasBreakThroughHalfLife, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                    ' GOR trend reads from the oil-water decline model, not the gas decline model.
                    ElseIf .ProductionModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.GorTrend Then
                        xRow.Cells("Type of Gas Calculation").Value = "GOR trend"
                        Select Case .ProductionModel.OilWaterDeclineModel.GorStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                            Case ParameterSpecification.HonorLastPriorHistorical
                                xRow.Cells("GOR Start Option").Value = "Honor last prior historical"
                            Case ParameterSpecification.HonorLastPriorWellTest
                                xRow.Cells("GOR Start Option").Value = "Honor last prior well-test"
                            Case Else
                                xRow.Cells("GOR Start Option").Value = "User specified"
                        End Select
                        xRow.Cells(m_GorTrendInitialText).Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.OilWaterDeclineModel.Gor_AtChosenStart, PhysicalQuantityList.ftGOR, 1, 1)
                        xRow.Cells("Terminal GOR").Value = ConvertFromFieldToGuiUnitsString(.ProductionModel.OilWaterDeclineModel.Gor_Terminal, PhysicalQuantityList.ftGOR, 1, 1)
                    Else
                        ' Reached only when the well does not use gas-rate decline and its gas
                        ' option is neither FGLR nor GOR trend.
                        Throw New ApplicationException("Unexpected gas option with decline. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
                    End If
                    ' The Decline type sets its label after the gas cells, in the same Case Else
                    ' branch as GasOnly.
                    If .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then

                        xRow.Cells("Production Model").Value = "Oil/gas/water Decline"
                    End If

            End Select

            ' The oil-water decline cells are filled for every production model type, not only
            ' decline types. This keeps their columns populated when the user switches model type.
            With .ProductionModel.OilWaterDeclineModel
                'Oil water model: liquid
                If .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then
                    xRow.Cells("Decline Liquid Calculation").Value = indepRateAndCutString
                ElseIf .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend Then
                    xRow.Cells("Decline Liquid Calculation").Value = rateDeclineString
                Else
                    xRow.Cells("Decline Liquid Calculation").Value = cutDeclineString
                End If

                'Oil water model: rate
                With .RateModel
                    ' Uses the same curve-type mapping as the gas model: b only for hyperbolic,
                    ' and a and b for the C-curve fallback.
                    Select Case .Equation
                        Case DeclineModel.DeclineEquation.ftExponential
                            xRow.Cells("Oil-rate Decline Curve Type").Value = "Exponential"
                        Case DeclineModel.DeclineEquation.ftHyperbolic
                            xRow.Cells("Oil-rate Decline Curve Type").Value = "Hyperbolic"
                            xRow.Cells("Oil-rate b").Value = .bh
                        Case DeclineModel.DeclineEquation.ftHarmonic
                            xRow.Cells("Oil-rate Decline Curve Type").Value = "Harmonic"
                        Case Else
                            xRow.Cells("Oil-rate Decline Curve Type").Value = "C-curve"
                            xRow.Cells("Oil-rate a").Value = .ac
                            xRow.Cells("Oil-rate b").Value = .bc
                    End Select
                    ' The same two-step move happens here. Recovery, decline and plateau values
                    ' are read at the decline-rate input point, and the initial rate at the rate
                    ' input point. Oil cumulatives are divided by 1,000,000, so 4,000,000 becomes
                    ' 4.
                    .MoveToPointOnCurves_CumHC(.CumHydrocarbonForInputOfDeclineRate)
                    xRow.Cells("Oil-rate Oil Ultimate Recovery").Value = ConvertFromFieldToGuiUnitsString(.TechnicalUR / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                    xRow.Cells(m_Decline_d_OilRateText).Value = ConvertFromFieldToGuiUnitsString(.d_Nominal_PerOperatingYear, PhysicalQuantityList.ftOther, 1, 1)
                    If .UsePlateau Then
                        xRow.Cells("Cum. Oil at Rate Decline Plateau Start").Value = ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauStart / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                    Else
                        xRow.Cells("Cum. Oil at Rate Decline Plateau Start").Value = ""
                    End If
                    xRow.Cells("Cum. Oil at Rate Decline Plateau End").Value = ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauEnd / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1)

                    .MoveToPointOnCurves_CumHC(.CumHydrocarbonForInputOfRate)
                    ' The initial oil rate is read from the oil-water decline model itself rather
                    ' than from the rate model this With refers to.
                    xRow.Cells(m_DeclineInitialOilRateText).Value = ConvertFromFieldToGuiUnitsString(xEntity2.ProductionModel.OilWaterDeclineModel.HydrocarbonRate, PhysicalQuantityList.ftLiquidRate, 1, 1)

                    Select Case .PredictionStartOption
                        Case ParameterSpecification.HonorLastPriorHistorical
                            xRow.Cells("Oil-rate Start Option").Value = "Honor last prior historical"
                        Case ParameterSpecification.HonorLastPriorWellTest
                            xRow.Cells("Oil-rate Start Option").Value = "Honor last prior well-test"
                        Case Else
                            xRow.Cells("Oil-rate Start Option").Value = "User specified"
                    End Select
                    ' The liquid-rate start option and both liquid-rate cells are read from the
                    ' oil-water model, reached through xEntity2 because the bare dot means the
                    ' rate model here.
                    Select Case xEntity2.ProductionModel.OilWaterDeclineModel.LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                        Case ParameterSpecification.HonorLastPriorHistorical
                            xRow.Cells("Liquid-rate Start Option").Value = "Honor last prior historical"
                        Case ParameterSpecification.HonorLastPriorWellTest
                            xRow.Cells("Liquid-rate Start Option").Value = "Honor last prior well-test"
                        Case Else
                            xRow.Cells("Liquid-rate Start Option").Value = "User specified"
                    End Select
                    xRow.Cells(m_DeclineInitialLiquidRateText).Value = ConvertFromFieldToGuiUnitsString(xEntity2.ProductionModel.OilWaterDeclineModel.LiquidRate_AtChosenStart, PhysicalQuantityList.ftLiquidRate, 1, 1)
                    xRow.Cells("Terminal Liquid-rate").Value = ConvertFromFieldToGuiUnitsString(xEntity2.ProductionModel.OilWaterDeclineModel.LiquidRate_Terminal, PhysicalQuantityList.ftLiquidRate, 1, 1)

                End With

                'Oil water model: oil cut
                With .CutModel
                    Select Case .Equation
                        Case DeclineModel.DeclineEquation.ftExponential
                            xRow.Cells("Oil-cut Decline Curve Type").Value = "Exponential"
                        Case DeclineModel.DeclineEquation.ftHyperbolic
                            xRow.Cells("Oil-cut Decline Curve Type").Value = "Hyperbolic"
                            xRow.Cells("Oil-cut b").Value = .bh
                        Case DeclineModel.DeclineEquation.ftHarmonic
                            xRow.Cells("Oil-cut Decline Curve Type").Value = "Harmonic"
                        Case Else
                            xRow.Cells("Oil-cut Decline Curve Type").Value = "C-curve"
                            xRow.Cells("Oil-cut a").Value = .ac
                            xRow.Cells("Oil-cut b").Value = .bc
                    End Select
                    ' The cut model follows the same move-then-read sequence as the rate model.
                    .MoveToPointOnCurves_CumHC(.CumHydrocarbonForInputOfDeclineRate)
                    xRow.Cells("Oil-cut Oil Ultimate Recovery").Value = ConvertFromFieldToGuiUnitsString(.TechnicalUR / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                    ' The cut decline is multiplied by 1,000,000 and shown as an inverse-liquid
                    ' quantity. For example, 2E-7 becomes 0.2.
                    xRow.Cells(m_Decline_d_OilCutText).Value = ConvertFromFieldToGuiUnitsString(.d_Nominal * 1000000, PhysicalQuantityList.ftInverseLiquid, 1, 1)
                    If .UsePlateau Then
                        xRow.Cells("Cum. Oil at Cut Decline Plateau Start").Value = ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauStart / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1)
                    Else
                        xRow.Cells("Cum. Oil at Cut Decline Plateau Start").Value = ""
                    End If
                    xRow.Cells("Cum. Oil at Cut Decline Plateau End").Value = ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauEnd / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1)

                    .MoveToPointOnCurves_CumHC(.CumHydrocarbonForInputOfRate)
                    ' The model holds the hydrocarbon (oil) cut, while the column shows water cut.
                    ' An oil cut of 0.8 is therefore shown as 0.2. The value is written as a
                    ' number without unit conversion.
                    xRow.Cells(m_DeclineInitialWcText).Value = 1.0 - .HydrocarbonCut

                    Select Case .PredictionStartOption
                        Case ParameterSpecification.HonorLastPriorHistorical
                            xRow.Cells("Water-cut Start Option").Value = "Honor last prior historical"
                        Case ParameterSpecification.HonorLastPriorWellTest
                            xRow.Cells("Water-cut Start Option").Value = "Honor last prior well-test"
                        Case Else
                            xRow.Cells("Water-cut Start Option").Value = "User specified"
                    End Select
                End With
            End With

            ' The shut-in flag comes from the table profile and is written whatever the production
            ' model type.
            xRow.Cells("Honor Table Shut-In Periods").Value = .ProductionModel.TableFromProfile.HonourShutInPeriods

            xRow.Cells("Rates Multiplier").Value = ConvertFromFieldToGuiUnitsString(.RateMultiplier, PhysicalQuantityList.ftOther, 1, 1)
            xRow.Cells("Reserves Multiplier").Value = ConvertFromFieldToGuiUnitsString(.ReservesMultiplier, PhysicalQuantityList.ftOther, 1, 1)
            xRow.Cells("Value Multiplier").Value = ConvertFromFieldToGuiUnitsString(.ValueMultiplier, PhysicalQuantityList.ftOther, 1, 1)

            xRow.Cells("Ramp-up Duration").Value = ConvertFromFieldToGuiUnitsString(.RampUpDuration, PhysicalQuantityList.ftOther, 1, 1)
            xRow.Cells("Ramp-up Start Fraction").Value = ConvertFromFieldToGuiUnitsString(.RampUpStartFraction, PhysicalQuantityList.ftOther, 1, 1)

            ' UDF weights take their physical quantity from the parent model. The gas weights also
            ' pass the model's own field-to-metric multiplier instead of a fixed factor.
            xRow.Cells(UdfOilWeightColumnName).Value = ConvertFromFieldToGuiUnitsString(.UdfOilWeight, ParentModel.UdfLiquidWeightPhysicalQuantity, 1, 1)
            xRow.Cells(UdfWaterWeightColumnName).Value = ConvertFromFieldToGuiUnitsString(.UdfWaterWeight, ParentModel.UdfLiquidWeightPhysicalQuantity, 1, 1)
            xRow.Cells(UdfProducedGasWeightColumnName).Value = ConvertFromFieldToGuiUnitsString(.UdfProdGasWeight, ParentModel.UdfGasWeightPhysicalQuantity, ParentModel.UdfGasWeightFieldToMetricConversionMultiplier, 1)
            xRow.Cells(UdfLiftGasWeightColumnName).Value = ConvertFromFieldToGuiUnitsString(.UdfLiftGasWeight, ParentModel.UdfGasWeightPhysicalQuantity, ParentModel.UdfGasWeightFieldToMetricConversionMultiplier, 1)

            ' Oil, water and liquid limits use liquid-rate units with unit factors. The three gas
            ' limits below use gas-rate units with the 0.001, 1 pair.
            xRow.Cells("Max Oil Rate").Value = ConvertFromFieldToGuiUnitsString(.OilConstraint, PhysicalQuantityList.ftLiquidRate, 1, 1)
            xRow.Cells("Max Water Rate").Value = ConvertFromFieldToGuiUnitsString(.WaterConstraint, PhysicalQuantityList.ftLiquidRate, 1, 1)
            xRow.Cells("Max Liquid Rate").Value = ConvertFromFieldToGuiUnitsString(.LiquidConstraint, PhysicalQuantityList.ftLiquidRate, 1, 1)
            xRow.Cells("Max Total Gas Rate").Value = ConvertFromFieldToGuiUnitsString(.TotalGasConstraint, PhysicalQuantityList.ftGasRate, 0.001, 1)
            xRow.Cells("Max LiftGas Rate").Value = ConvertFromFieldToGuiUnitsString(.LiftGasConstraint, PhysicalQuantityList.ftGasRate, 0.001, 1)
            xRow.Cells("Max Produced Gas Rate").Value = ConvertFromFieldToGuiUnitsString(.ProdGasConstraint, PhysicalQuantityList.ftGasRate, 0.001, 1)

            ' Maps the minimum TGLR option with the same three-way rule as the other options.
            Select Case .TGLRConstraintOption
                Case ParameterSpecification.HonorLastPriorHistorical
                    xRow.Cells("Min TGLR Option").Value = "Honor last prior historical"
                Case ParameterSpecification.HonorLastPriorWellTest
                    xRow.Cells("Min TGLR Option").Value = "Honor last prior well-test"
                Case Else
                    xRow.Cells("Min TGLR Option").Value = "User specified"
            End Select

            xRow.Cells("Min TGLR (for gaslift)").Value = ConvertFromFieldToGuiUnitsString(.TGLRConstraint, PhysicalQuantityList.ftGOR, 1, 1)
            xRow.Cells("TGLR only below Max LiftGas").Value = .TGLRonlyBelowMaxLiftGas


            ' The abandonment water cut is written as stored, unlike the other three abandonment
            ' limits, which pass through unit conversion.
            With .TopChoke
                xRow.Cells("Abandonment Oil Rate").Value = ConvertFromFieldToGuiUnitsString(.AbandonmentOilRate, PhysicalQuantityList.ftLiquidRate, 1, 1)
                xRow.Cells("Abandonment Gas Rate").Value = ConvertFromFieldToGuiUnitsString(.AbandonmentGasRate, PhysicalQuantityList.ftGasRate, 0.001, 1)
                xRow.Cells("Abandonment Water-cut").Value = .AbandonmentWaterCut
                xRow.Cells("Abandonment GOR").Value = ConvertFromFieldToGuiUnitsString(.AbandonmentPGOR, PhysicalQuantityList.ftGOR, 1, 1)
            End With

            xRow.Cells("Power used base load").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedConstant, PhysicalQuantityList.ftOther, 1, 1)

            ' Per-fluid power uses inverse-liquid units for oil and both water terms, and
            ' inverse-gas units for the gas terms.
            xRow.Cells("Power used for Oil").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.Oil, PhysicalQuantityList.ftInverseLiquid, 1, 1)
            xRow.Cells("Power used for Water").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.Water, PhysicalQuantityList.ftInverseLiquid, 1, 1)
            xRow.Cells("Power used for Total Gas").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.TotalGas, PhysicalQuantityList.ftInverseGas, 1, 1)
            xRow.Cells("Power used for Lift Gas").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.LiftGas, PhysicalQuantityList.ftInverseGas, 1, 1)
            xRow.Cells("Power used for Injection Water").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.InjectionWater, PhysicalQuantityList.ftInverseLiquid, 1, 1)
            xRow.Cells("Power used for Injection Gas").Value = ConvertFromFieldToGuiUnitsString(.PowerUsedPerFluid.InjectionGas, PhysicalQuantityList.ftInverseGas, 1, 1)

            ' A well with no project shows a single space rather than an empty string.
            If IsNothing(.Well.Project) Then
                xRow.Cells("Project").Value = " "
            Else
                xRow.Cells("Project").Value = .Well.Project.Name
            End If

            ' The overriding project group cell is written only when the model shows these
            ' controls. Otherwise it is left untouched.
            If ParentModel.ShowProjectGroupOverridingControlsToUser Then
                If IsNothing(.Well.ProjectGroupOverriding) Then
                    xRow.Cells("Project Group Overriding").Value = " "
                Else
                    xRow.Cells("Project Group Overriding").Value = .Well.ProjectGroupOverriding.Name
                End If
            End If

            ' The With targets the cell here, so the bare dot is the cell's Value and the entity
            ' is read through xEntity2.
            With xRow.Cells("Pressure Datum Shift Option")
                Select Case xEntity2.PressureDatumShiftOption
                    Case ParameterSpecification.HonorLastPriorHistorical
                        .Value = "Honor last prior historical"
                    Case ParameterSpecification.HonorLastPriorWellTest
                        .Value = "Honor last prior well-test"
                    Case Else
                        .Value = "User specified"
                End Select
            End With

            ' Both datum shifts are converted as pressures with unit factors.
            xRow.Cells("Reservoir-Well Datum Shift").Value = ConvertFromFieldToGuiUnitsString(xEntity2.ReservoirWellDatumShift, PhysicalQuantityList.ftPressure, 1, 1)
            xRow.Cells("Well-Tubing Datum Shift").Value = ConvertFromFieldToGuiUnitsString(xEntity2.NodeToPipelineDatumShift, PhysicalQuantityList.ftPressure, 1, 1)

            ' Only Linear is tested by name. Every other inflow equation is shown as
            ' GasPseudoPressure.
            If xEntity2.InflowEquation = WellProperties.InflowEquationTypes.Linear Then
                xRow.Cells("Inflow Equation").Value = "Linear/Vogel"
            Else
                xRow.Cells("Inflow Equation").Value = "GasPseudoPressure"
            End If

            ' All three local reservoir pressure options have display text. Any other value
            ' throws, stopping the fill part-way.
            Select Case xEntity2.LocalReservoirPressureOption
                Case WellProperties.LocalReservoirPressureOptions.FromReservoir
                    xRow.Cells("Local Reservoir Pressure Option").Value = "From Reservoir"
                Case WellProperties.LocalReservoirPressureOptions.FromWellTableBHP
                    xRow.Cells("Local Reservoir Pressure Option").Value = "From Well Table BHP"
                Case WellProperties.LocalReservoirPressureOptions.FromWellTableTHP
                    xRow.Cells("Local Reservoir Pressure Option").Value = "From Well Table THP"
                Case Else
                    Throw New ApplicationException("Unexpected Local Reservoir Pressure option. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
            End Select

            ' A PI of 1.0E+20 or more is shown as blank. Smaller values use gas PI units when the
            ' model is GasOnly or the network injects gas, and liquid PI units otherwise. Both
            ' operands of the non-short-circuit Or are always evaluated.
            If .InitialLiquidPI < 1.0E+20 Then
                If .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Or _
                     .Well.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then

                    xRow.Cells("Productivity Index").Value = ConvertFromFieldToGuiUnitsString(.InitialLiquidPI, PhysicalQuantityList.ftGasProdIndex, 1, 1)
                Else
                    xRow.Cells("Productivity Index").Value = ConvertFromFieldToGuiUnitsString(.InitialLiquidPI, PhysicalQuantityList.ftLiquidProdIndex, 1, 1)
                End If
            Else
                xRow.Cells("Productivity Index").Value = ""
            End If

            xRow.Cells("Pseudo-pressure A").Value = ConvertFromFieldToGuiUnitsString(.GPP_A, PhysicalQuantityList.ftGpp_A, 1, 1)
            xRow.Cells("Pseudo-pressure F").Value = ConvertFromFieldToGuiUnitsString(.GPP_F, PhysicalQuantityList.ftGpp_F, 1, 1)

            ' Any status other than Disabled shows the well as enabled.
            If .Status = NodeStates.Disabled Then
                xRow.Cells("Enabled").Value = False
            Else
                xRow.Cells("Enabled").Value = True
            End If

            ' Once every cell is written, the row-level change and enabling helpers run for this
            ' row index.
            Dim rowNumber As Integer = xRow.Index
            WellEnabledChanged(rowNumber)
            ReadFromHistoricalChanged(rowNumber)
            RunNameChanged(rowNumber)
            SetEnablingForProductionModel(rowNumber)
            SetEnablingForActivityGroupAndProductionDate(rowNumber)
            SetEnablingForMinTglrOption(rowNumber)
            ' Approval disabling comes after the enabling helpers, so it is the last change to the
            ' row's editability in this method. Each approval state gets its own cell style, and a
            ' state not listed here leaves the row as the helpers set it.
            Select Case xEntity2.Well.ApprovalStatus
                Case EntityInModel.ApprovalStates.Submitted
                    DGVEditTable.DisableRow(xRow.Index, -1, DGVEditTable.SubmittedCellStyle, True)
                Case EntityInModel.ApprovalStates.Approved
                    DGVEditTable.DisableRow(xRow.Index, -1, DGVEditTable.ApprovedCellStyle, True)
                Case EntityInModel.ApprovalStates.Endorsed
                    DGVEditTable.DisableRow(xRow.Index, -1, DGVEditTable.EndorsedCellStyle, True)
            End Select
            ' Lowering the flag here, inside the With and after the row styling, keeps it raised
            ' through the helper calls above.
            m_ReadingRowDataFromEntity = False
        End With ' xEntity2


    End Sub

#End Region

End Class 'TableEditWellSegmentForm
