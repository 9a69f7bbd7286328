Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports FUTURES.Core


Partial Public Class TableEditWellSegmentForm
    Inherits TableEditFormUnbound
    Protected Overrides Sub WriteRowDataToEntity(xRow As DataGridViewRow)
        MyBase.WriteRowDataToEntity(xRow)
        Dim xWell As FUTURES.Core.Well
        Dim xReservoir As FUTURES.Core.Reservoir
        Dim xNode As FUTURES.Core.Node
        Dim i As Integer
        Dim xWellProperties As WellProperties
        Dim xCategorisation As Core.Categorisation, xchoice As Core.Category

#Region "Read values from grid and put into the SelectedEntity"
        xWellProperties = DirectCast(xRow.Tag, WellProperties)
        xWell = xWellProperties.Well
        xWell.Name = CStr(xRow.Cells("Well Name").Value)
        xWell.OmitFromImpactReport = CBool(xRow.Cells("Omit from Impact Report").Value)
        For Each xCategorisation In ParentModel.CategorisationsApplyingToType(GetType(FUTURES.Core.Well))
            xchoice = xCategorisation.CategoryFoundFromName(CStr(xRow.Cells(xCategorisation.TextForTableEditColumn).Value))
            If xchoice IsNot Nothing Then
                xWell.SetCategory(xchoice)
            Else
                xWell.SetCategoryToNothing(xCategorisation)
            End If
        Next 'xCategorisation

        xWell.InStochasticReserves = CBool(xRow.Cells("Stochastic Reserves").Value)
        xWell.InStochasticRates = CBool(xRow.Cells("Stochastic Rates").Value)
        If xWell.ParentReservoir.Name <> CStr(xRow.Cells("Reservoir").Value) Then

            '... Search through the reservoirs in the Model to find the reservoir with this name
            For i = 0 To ParentModel.Reservoirs.Count - 1
                If ParentModel.Reservoirs(i).Name = CStr(xRow.Cells("Reservoir").Value) Then
                    xReservoir = ParentModel.Reservoirs(i)
                    Exit For
                End If
            Next i
            If xReservoir Is Nothing Then
                EvvezoTaskDialog.EvvezoMsgBox("Error - reservoir not found", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            Else
                xWell.ParentReservoir = xReservoir
            End If

        End If

        If xWell.ParentNode.Name <> CStr(xRow.Cells("Parent Node").Value) Then
            xNode = ParentModel.NodeFoundFromName(CStr(xRow.Cells("Parent Node").Value), False, True)
            xWell.ParentNode = xNode
        End If
        xWellProperties.WellCountContribution = CDbl(xRow.Cells("Well Count").Value)

        If CStr(xRow.Cells("Project").Value) = " " Then
            xWell.Project = Nothing
        Else
            xWell.Project = xWell.ParentModel.ProjectFoundFromName(CStr(xRow.Cells("Project").Value), False)
        End If

        If ParentModel.ShowProjectGroupOverridingControlsToUser Then
            If Trim(CStr(xRow.Cells("Project Group Overriding").Value)) = "" Then
                xWell.ProjectGroupOverriding = Nothing
            Else
                xWell.ProjectGroupOverriding = xWell.ParentModel.ProjectGroupFoundFromName(CStr(xRow.Cells("Project Group Overriding").Value), False)
            End If
        End If

        'Historical options
        If CBool(xRow.Cells("Read from Historical").Value) Then
            'we are taking CumOilStart, CumGasStart and CumWaterStart from history
            If xWell.ReadCumsAtPredStartFromHistFlag = False Then
                'we are changing from entering the values to reading from historical
                xWell.ReadCumsAtPredStartFromHistFlag = True
                xWell.ReadCumsAtPredStartFromHist()
            End If
        Else
            'this option is not active; set cumulatives at start from data in table
            xWell.ReadCumsAtPredStartFromHistFlag = False
            If xWell.ParentNetwork.NetworkType = FUTURES.Core.NetworkTypeList.ftProduction Then
                If IsNumeric(xRow.Cells("Oil at start").Value) Then
                    xWell.CumOilAtPredStart = 1000000.0# * ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Oil at start").Value), PhysicalQuantityList.ftLiquidCumulative, 1.0#, 1.0#)
                Else
                    xWell.CumOilAtPredStart = 0
                End If

                If IsNumeric(xRow.Cells("Total Gas at start").Value) Then
                    xWell.CumProdGasAtPredStart = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Total Gas at start").Value), PhysicalQuantityList.ftGasCumulative, 1000000000.0#, 1000000.0#)
                Else
                    xWell.CumProdGasAtPredStart = 0
                End If

                If IsNumeric(xRow.Cells("Water at start").Value) Then
                    xWell.CumWaterAtPredStart = 1000000.0# * ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Water at start").Value), PhysicalQuantityList.ftLiquidCumulative, 1.0#, 1.0#)
                Else
                    xWell.CumWaterAtPredStart = 0
                End If
            Else
                If IsNumeric(xRow.Cells("Total Gas at start").Value) Then
                    xWell.CumGasInjAtPredStart = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Total Gas at start").Value), PhysicalQuantityList.ftGasCumulative, 1000000000.0#, 1000000.0#)
                Else
                    xWell.CumGasInjAtPredStart = 0
                End If

                If IsNumeric(xRow.Cells("Water at start").Value) Then
                    xWell.CumWaterInjAtPredStart = 1000000.0# * ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Water at start").Value), PhysicalQuantityList.ftLiquidCumulative, 1.0#, 1.0#)
                Else
                    xWell.CumWaterInjAtPredStart = 0
                End If
            End If
        End If

        Select Case CStr(xRow.Cells("Profile Type").Value)
            Case "Simple"
                xWell.ProfileType = Core.Well.ProfileTypes.Simple
            Case "Infill"
                xWell.ProfileType = Core.Well.ProfileTypes.Infill
            Case "Incremental"
                xWell.ProfileType = Core.Well.ProfileTypes.Increment
        End Select

        If xWell.ProfileType <> Well.ProfileTypes.Simple Then
            Select Case CStr(xRow.Cells("Accelerate from / Increment to").Value)
                Case "Reservoir"
                    xWell.IncrementRecipient = Core.Well.IncrementRecipients.Reservoir
                Case "Node (all wells)"
                    xWell.IncrementRecipient = Core.Well.IncrementRecipients.NodeAllLowerWells
                Case "Node (direct descendent wells)"
                    xWell.IncrementRecipient = Core.Well.IncrementRecipients.NodeDirectDescendentWells
                Case "Node (all wells) With Same Reservoir"
                    xWell.IncrementRecipient = Core.Well.IncrementRecipients.NodeAllLowerWellsWithSameReservoir
                Case "Node (direct descendent wells) With Same Reservoir"
                    xWell.IncrementRecipient = Core.Well.IncrementRecipients.NodeDirectDescendentWellsWithSameReservoir
                Case "Individual well"
                    xWell.IncrementRecipient = Core.Well.IncrementRecipients.IndividualWell
                    xWell.SingleWellForIncAcc = ParentModel.WellSegmentFoundFromName(CStr(xRow.Cells("Name of Single Well for Acc./Incr.").Value), False)
                    If xWell.SingleWellForIncAcc Is Nothing Then
                        If xWell.ProfileType = Well.ProfileTypes.Increment Then
                            Throw New ApplicationException(xWell.Name & " - is now an increment to a single well, but the name of this well is not specified. ")
                        Else
                            Throw New ApplicationException(xWell.Name & " - is now accelerating a single well, but the name of this well is not specified. ")
                        End If
                    End If
                Case Else
                    Throw New ApplicationException("Unexpected value (" & CStr(xRow.Cells("Accelerate from / Increment to").Value) & ") for 'Add Increment to:-'. Please contact Evvezo tel +00 00 0000 0000")
            End Select
        End If
        xWell = Nothing
        With xWellProperties
            If Not CBool(xRow.Cells("Enabled").Value) Then
                .Status = NodeStates.Disabled
            Else
                If .ParentNodeProperties.Status <= NodeStates.AncestorDisabled Then
                    .Status = NodeStates.AncestorDisabled
                Else
                    .Status = NodeStates.Enabled
                End If
            End If
            .UptimeFactor = TextToNumericVar(CStr(xRow.Cells("Well Uptime").Value), 1.0#, Double.NaN)
            .ManifoldPressureLimit = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("BHP Limit").Value), PhysicalQuantityList.ftPressure, 1.0#, 1.0#)
            If CBool(xRow.Cells("Calculate THP").Value) Then
                .PressureCalcType = NodeProperties.PressureCalcTypes.VfpTable
            Else
                .PressureCalcType = NodeProperties.PressureCalcTypes.None
            End If
            'For historical sections set the THP limit option if required, otherwise use supplied limit
            Select Case CStr(xRow.Cells("THP Limit Option").Value)
                Case "Honor last prior historical"
                    .ThpLimitOption = Core.ParameterSpecification.HonorLastPriorHistorical
                Case "Honor last prior well-test"
                    .ThpLimitOption = Core.ParameterSpecification.HonorLastPriorWellTest
                Case Else
                    .ThpLimitOption = Core.ParameterSpecification.UserSpecified
                    .ThpLimit = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("THP Limit").Value), PhysicalQuantityList.ftPressure, 1.0#, 1.0#)
            End Select

            .CreatePipelineFromLongName(CStr(xRow.Cells("Tubing Name").Value))


            .IsAllowedToExtrapolatePipelineTable = CBool(xRow.Cells("Extrapolate VFP Table").Value)
            .UnstableFlowUptimeLoss = TextToNumericVar(CStr(xRow.Cells("Unstable Flow Uptime Loss").Value), 1.0#, Double.NaN)
            .TopChoke.ControllablePressureDrop = CBool(xRow.Cells("Controllable Pressure Drop").Value)
            .Well.ReportFlowPressureRelationFlag = CBool(xRow.Cells("Report Flow-Pressure Relation").Value)

            If IsNumeric(xRow.Cells("Original oil density").Value) Then
                .APIatZeroCumOil = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Original oil density").Value), PhysicalQuantityList.ftOilDensity, 1.0#, 1.0#)
            Else
                .APIatZeroCumOil = Double.NaN
            End If

            If IsNumeric(xRow.Cells("dDensity_dCumOil").Value) Then
                .delAPI_delCumOil = 0.000001 * ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("dDensity_dCumOil").Value), PhysicalQuantityList.ftLiquidCumulative, 1.0#, 1.0#)
            Else
                .delAPI_delCumOil = Double.NaN
            End If

            'historical sections don't have cost and don't have activity group etc.
            If .ImplementationWork Is Nothing Then
                Dim strActivityGroupName As String = CStr(xRow.Cells("Activity Group").Value)
                .Well.ActivityGroup = .ParentModel.ActivityGroupFoundFromName(strActivityGroupName, False)

                If .Well.ActivityGroup IsNot Nothing Then
                    'the activity IS in the activity group
                    Select Case CStr(xRow.Cells("Activity Group Link").Value)
                        Case "Link to Group Start"
                            .CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupStart
                        Case Else   'this also deals with the old ("Link to Predecessor") and "Link to Group End" option
                            .CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd
                    End Select

                    Dim tempLag As Double
                    If Double.TryParse(CStr(xRow.Cells("Activity Group Lag").Value), tempLag) Then
                        .CompletionLag = tempLag
                    Else
                        .CompletionLag = 0
                    End If
                End If

                If Not .Well.HistoricalProductionExistsAtRunStart AndAlso .Well.ActivityGroup Is Nothing Then
                    .TerminationDate = CDate(xRow.Cells("Date on stream").Value)
                End If

                .Cost = 1000000.0# * ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Cost").Value), PhysicalQuantityList.ftOther, 1.0#, 1.0#)
                .Well.CurrencyUnit = CStr(xRow.Cells("Currency").Value)
                .Well.CashFlowName = CStr(xRow.Cells("Cash-Flow").Value)
            End If

            'fitting options
            Select Case CStr(xRow.Cells("Decline Fit Method").Value)
                Case "Autofit to historical data"
                    .ProductionModel.DeclineFitOption = Core.ProductionModel.DeclineFitOptions.AutoFitHistoricalData
                Case "Autofit to welltest data"
                    .ProductionModel.DeclineFitOption = Core.ProductionModel.DeclineFitOptions.AutoFitWellTestData
                Case Else
                    .ProductionModel.DeclineFitOption = Core.ProductionModel.DeclineFitOptions.UserSpecifiesParameters
            End Select

            If CStr(xRow.Cells("Primary Control").Value) = "Rates" Then
                .PrimaryControlIsProdModelRates = True
            Else
                .PrimaryControlIsProdModelRates = False
            End If

            Select Case CStr(xRow.Cells("Production Model").Value)
                Case "Constant II"
                    If .Well.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        Throw New ApplicationException(.Name & " cannot be set to use a 'Constant Injectivity Index' production model, since the well is a producer")
                    Else
                        .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.ConstantPI
                    End If
                Case "Share of Reservoir Model"
                    .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Reservoir
                    .ShareOfReservoirProductionUserSpecified = TextToNumericVar(CStr(xRow.Cells("Share of Production").Value), 1.0#, Double.NaN)
                Case "Well Table"
                    .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table
                    Dim numberOfAdjPoints As Integer
                    If IsNumeric(xRow.Cells("Number of Points").Value) Then
                        numberOfAdjPoints = CInt(xRow.Cells("Number of Points").Value)
                        If numberOfAdjPoints < 2 Then
                            numberOfAdjPoints = 2
                        End If
                        If numberOfAdjPoints > 100 Then
                            numberOfAdjPoints = 100
                        End If
                        .ProductionModel.AdjTable.NumberOfAdjustablePoints = numberOfAdjPoints
                    End If


                    .ProductionModel.SetIsAdjustable(CBool(xRow.Cells("Adjustable Table").Value), True)
                    Select Case CStr(xRow.Cells("Table Look-up By").Value)
                        Case "Cumulative Oil"
                            .ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftOil)
                        Case "Cumulative Prod Gas "
                            .ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftProdGas)
                        Case "Operating Days"
                            .ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftOperatingDays)
                        Case "Cumulative Inj Gas"
                            .ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftInjectionGas)
                        Case "Cumulative Inj Water"
                            .ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftInjectionWater)
                        Case Else
                            .ProductionModel.TableFromProfile.SetIndexVariable(TableIndexVariables.ftOil)
                    End Select

                    If .ProductionModel.TableIsAdjustable Then
                        'nothing more to do
                    Else
                        .ProductionModel.TableFromProfile.SpecifyRunFromLongName(CStr(xRow.Cells("Name of Spectre").Value))
                        .ProductionModel.TableFromProfile.EntityName = CStr(xRow.Cells("Name of Entity").Value)

                        Dim tempJoinOption As TableFromDbProfile.TableJoinOptions
                        If Core.EnumDescriptorUtilities.TryParseEnumDescription(Of TableFromDbProfile.TableJoinOptions)(CStr(xRow.Cells("Join of Table to History").Value),
                         tempJoinOption) Then
                            .ProductionModel.TableFromProfile.JoinOption = tempJoinOption
                        End If


                        If .ProductionModel.TableFromProfile.JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints Then
                            Dim tableCumulativeVariableValue As Double
                            Dim histCumulativeVariableValue As Double

                            Select Case .ProductionModel.Table.IndexVariable
                                Case TableIndexVariables.ftProdGas
                                    tableCumulativeVariableValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Table Cumulative Value").Value),
                                         PhysicalQuantityList.ftGasCumulative, 1000000000.0#, 1000000.0#)
                                    histCumulativeVariableValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Historical Cumulative Value").Value),
                                         PhysicalQuantityList.ftGasCumulative, 1000000000.0#, 1000000.0#)
                                Case TableIndexVariables.ftOperatingDays
                                    tableCumulativeVariableValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Table Cumulative Value").Value),
                                        PhysicalQuantityList.ftOther, 1.0#, 1.0#)
                                    histCumulativeVariableValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Historical Cumulative Value").Value),
                                       PhysicalQuantityList.ftOther, 1.0#, 1.0#)
                                Case Else
                                    tableCumulativeVariableValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Table Cumulative Value").Value),
                                         PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
                                    histCumulativeVariableValue = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Historical Cumulative Value").Value),
                                         PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
                            End Select

                            .ProductionModel.TableFromProfile.JoinTableCumulative = tableCumulativeVariableValue
                            .ProductionModel.TableFromProfile.JoinHistoricalCumulative = histCumulativeVariableValue
                        End If
                    End If

                Case "Gas Decline", "Oil/gas/water Decline"
                    If CStr(xRow.Cells("Production Model").Value) = "Gas Decline" Then
                        .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly
                    Else
                        .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline
                    End If
                    Dim typeOfGasCalculation As String = CStr(xRow.Cells("Type of Gas Calculation").Value)
                    If typeOfGasCalculation = "Gas-rate decline" Or .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                        .ProductionModel.GasOptionWithDecline = FUTURES.Core.ProductionModel.GasOptionsWithDecline.DeclineModel
                        With .ProductionModel.GasDeclineModel
                            Select Case CStr(xRow.Cells("Gas-rate Decline Curve Type").Value)
                                Case "Exponential"
                                    .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftExponential
                                Case "Hyperbolic"
                                    .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftHyperbolic
                                    .bh = Val(xRow.Cells("Gas-rate b").Value)
                                Case "Harmonic"
                                    .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftHarmonic
                                Case "C-curve"
                                    .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftCcurve
                                    .ac = Val(xRow.Cells("Gas-rate a").Value)
                                    .bc = Val(xRow.Cells("Gas-rate b").Value)
                            End Select

                            'Read data about ultimate recovery
                            If ParentModel.UserInputsDeclineRateNotUR = False Then
                                .TechnicalUR = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Gas-rate Gas Ultimate Recovery").Value),
                                      PhysicalQuantityList.ftGasCumulative, 1000000000.0#, 1000000.0#)
                            End If

                            'Read terminal CumHC
                            If CStr(xRow.Cells("Cum. Gas at Decline Plateau Start").Value) = "" Then
                                .UsePlateau = False
                            Else
                                .UsePlateau = True
                                .CumHydrocarbonAtPlateauStart = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Cum. Gas at Decline Plateau Start").Value),
                            PhysicalQuantityList.ftGasCumulative, 1000000000.0#, 1000000.0#)
                            End If
                            .CumHydrocarbonAtPlateauEnd = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Cum. Gas at Decline Plateau End").Value),
                                PhysicalQuantityList.ftGasCumulative, 1000000000.0#, 1000000.0#)
                            'Read Pred Start option
                            Select Case CStr(xRow.Cells("Gas-rate Start Option").Value)
                                Case "Honor last prior historical"
                                    .PredictionStartOption = Core.ParameterSpecification.HonorLastPriorHistorical
                                Case "Honor last prior well-test"
                                    .PredictionStartOption = Core.ParameterSpecification.HonorLastPriorWellTest
                                Case Else
                                    .PredictionStartOption = Core.ParameterSpecification.UserSpecified
                                    If .ParentModel.DeclineFitOption = Core.ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                                        If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                                            .HydrocarbonRateOnPlateau(False) = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_DeclineInitialGasRateText).Value), PhysicalQuantityList.ftGasRate, 1000.0#, 1.0#)
                                        Else
                                            .SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_DeclineInitialGasRateText).Value), PhysicalQuantityList.ftGasRate, 1000.0#, 1.0#), xWellProperties.CumProdGasAtPredStart())
                                        End If
                                    End If
                            End Select
                            If ParentModel.UserInputsDeclineRateNotUR = True Then

                                Dim declineRateAtPlateauEnd As Double = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_Decline_d_GasRateText).Value),
                                       PhysicalQuantityList.ftOther, 1.0#, 1.0#) / 365.25

                                Dim cumHCAtDeclineStart As Double
                                Dim QAtDeclineStart As Double
                                If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                                    cumHCAtDeclineStart = .CumHydrocarbonAtPlateauEnd
                                    QAtDeclineStart = .dQ_dX_OnPlateau
                                Else
                                    cumHCAtDeclineStart = .CumHydrocarbonAtPredictionStart
                                    .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPredictionStart)
                                    QAtDeclineStart = .dQ_dX
                                End If
                                Dim cumHCAtDeclineEnd As Double = cumHCAtDeclineStart

                                If .PredictionStartOption <> Core.ParameterSpecification.UserSpecified Then
                                    'we need to use Q at start and start as additional points
                                    QAtDeclineStart = .dQ_dXatPointThatPredictionStartHonours
                                    cumHCAtDeclineEnd = .CumHydrocarbonAtPointThatPredictionStartHonours
                                End If

                                .SetParametersFrom_D_and_dQ_dX(declineRateAtPlateauEnd, cumHCAtDeclineStart, QAtDeclineStart, cumHCAtDeclineEnd)
                            End If


                            If xWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                                .Cgr_Terminal = 0.001 * ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Terminal CGR").Value), PhysicalQuantityList.ftCGR, 1.0#, 1.0#)
                                .Wgr_Terminal = 0.001 * ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Terminal WGR").Value), PhysicalQuantityList.ftCGR, 1.0#, 1.0#)
                                .IsCgrChangingInPlateau = CBool(xRow.Cells("CGR changing in Plateau").Value)
                                Select Case CStr(xRow.Cells("CGR/WGR Start Option").Value)
                                    Case "Honor last prior historical"
                                        .CgrWgrStartOption(FUTURES.Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = FUTURES.Core.ParameterSpecification.HonorLastPriorHistorical
                                    Case "Honor last prior well-test"
                                        .CgrWgrStartOption(FUTURES.Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = FUTURES.Core.ParameterSpecification.HonorLastPriorWellTest
                                    Case Else
                                        .CgrWgrStartOption(FUTURES.Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = Core.ParameterSpecification.UserSpecified
                                        .Cgr_AtChosenStart = 0.001 * ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_DeclineInitialCgrText).Value), PhysicalQuantityList.ftCGR, 1.0#, 1.0#)
                                        .Wgr_AtChosenStart = 0.001 * ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_DeclineInitialWgrText).Value), PhysicalQuantityList.ftCGR, 1.0#, 1.0#)
                                End Select
                            End If
                        End With

                    ElseIf typeOfGasCalculation = "FGLR trend" Then
                        'Gas decline option
                        .ProductionModel.GasOptionWithDecline = FUTURES.Core.ProductionModel.GasOptionsWithDecline.FGLRtrend
                        With .ProductionModel.FGLRmodel
                            .InitialFGLR = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Initial free-gas / liquid ratio").Value), PhysicalQuantityList.ftGOR, 1.0#, 1.0#)
                            .EquilibriumFGLR = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Equilibrium free-gas / liquid ratio").Value), PhysicalQuantityList.ftGOR, 1.0#, 1.0#)
                            .GasBreakThroughHalfLife = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Gas breakthrough").Value),
                                 PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
                        End With
                    ElseIf typeOfGasCalculation = "GOR trend" Then

                    End If

                    Dim rateNeeded As Boolean = False
                    Dim cutNeeded As Boolean = False
                    Dim liquidRateNeeded As Boolean = False

                    With .ProductionModel.OilWaterDeclineModel
                        'Water decline option
                        Select Case CStr(xRow.Cells("Decline Liquid Calculation").Value)
                            Case indepRateAndCutString
                                .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines
                                cutNeeded = True
                                rateNeeded = True
                            Case cutDeclineString
                                .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend
                                cutNeeded = True
                                liquidRateNeeded = True
                            Case rateDeclineString
                                .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
                                rateNeeded = True
                                liquidRateNeeded = True
                        End Select
                        If rateNeeded = True Then
                            With .RateModel
                                Select Case CStr(xRow.Cells("Oil-rate Decline Curve Type").Value)
                                    Case "Exponential"
                                        .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftExponential
                                    Case "Hyperbolic"
                                        .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftHyperbolic
                                        .bh = Val(xRow.Cells("Oil-rate b").Value)
                                    Case "Harmonic"
                                        .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftHarmonic
                                    Case "C-curve"
                                        .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftCcurve
                                        .ac = Val(xRow.Cells("Oil-rate a").Value)
                                        .bc = Val(xRow.Cells("Oil-rate b").Value)
                                End Select

                                'Read data about ultimate recovery
                                If ParentModel.UserInputsDeclineRateNotUR = False Then
                                    .TechnicalUR = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Oil-rate Oil Ultimate Recovery").Value),
                                   PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
                                End If
                                'Read terminal CumHC 
                                If CStr(xRow.Cells("Cum. Oil at Rate Decline Plateau Start").Value) = "" Then
                                    .UsePlateau = False
                                Else
                                    .UsePlateau = True
                                    .CumHydrocarbonAtPlateauStart = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Cum. Oil at Rate Decline Plateau Start").Value),
                               PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
                                End If
                                .CumHydrocarbonAtPlateauEnd = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Cum. Oil at Rate Decline Plateau End").Value),
                              PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
                                Select Case CStr(xRow.Cells("Oil-rate Start Option").Value)

                                    Case "Honor last prior historical"
                                        .PredictionStartOption = Core.ParameterSpecification.HonorLastPriorHistorical
                                    Case "Honor last prior well-test"
                                        .PredictionStartOption = Core.ParameterSpecification.HonorLastPriorWellTest
                                    Case Else
                                        .PredictionStartOption = Core.ParameterSpecification.UserSpecified
                                        If .ParentModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then

                                            If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                                                .HydrocarbonRateOnPlateau(False) = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_DeclineInitialOilRateText).Value),
                                             PhysicalQuantityList.ftLiquidRate, 1.0#, 1.0#)
                                            Else
                                                .SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_DeclineInitialOilRateText).Value), PhysicalQuantityList.ftLiquidRate, 1.0#, 1.0#), xWellProperties.Well.CumOilAtPredStart)
                                            End If
                                        End If
                                End Select
                                If ParentModel.UserInputsDeclineRateNotUR = True Then

                                    Dim declineRateAtPlateauEnd As Double = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_Decline_d_OilRateText).Value),
                                       PhysicalQuantityList.ftOther, 1.0#, 1.0#) / 365.25

                                    Dim cumHCAtDeclineStart As Double
                                    Dim QAtDeclineStart As Double
                                    If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                                        cumHCAtDeclineStart = .CumHydrocarbonAtPlateauEnd
                                        QAtDeclineStart = .dQ_dX_OnPlateau
                                    Else
                                        cumHCAtDeclineStart = .CumHydrocarbonAtPredictionStart
                                        .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPredictionStart)
                                        QAtDeclineStart = .dQ_dX
                                    End If
                                    Dim cumHCAtDeclineEnd As Double = cumHCAtDeclineStart

                                    If .PredictionStartOption <> Core.ParameterSpecification.UserSpecified Then
                                        'we need to use Q at start and start as additional points
                                        QAtDeclineStart = .dQ_dXatPointThatPredictionStartHonours
                                        cumHCAtDeclineEnd = .CumHydrocarbonAtPointThatPredictionStartHonours
                                    End If

                                    .SetParametersFrom_D_and_dQ_dX(declineRateAtPlateauEnd, cumHCAtDeclineStart, QAtDeclineStart, cumHCAtDeclineEnd)
                                End If
                            End With 'rateModel
                        End If

                        If cutNeeded = True Then
                            With .CutModel
                                Select Case CStr(xRow.Cells("Oil-cut Decline Curve Type").Value)
                                    Case "Exponential"
                                        .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftExponential
                                    Case "Hyperbolic"
                                        .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftHyperbolic
                                        .bh = Val(xRow.Cells("Oil-cut b").Value)
                                    Case "Harmonic"
                                        .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftHarmonic
                                    Case "C-curve"
                                        .Equation = FUTURES.Core.DeclineModel.DeclineEquation.ftCcurve
                                        .ac = Val(xRow.Cells("Oil-cut a").Value)
                                        .bc = Val(xRow.Cells("Oil-cut b").Value)
                                End Select

                                'Read data about ultimate recovery
                                If ParentModel.UserInputsDeclineRateNotUR = False Then
                                    .TechnicalUR = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Oil-cut Oil Ultimate Recovery").Value),
                                  PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
                                End If
                                'Read terminal CumHC 
                                If CStr(xRow.Cells("Cum. Oil at Cut Decline Plateau Start").Value) = "" Then
                                    .UsePlateau = False
                                Else
                                    .UsePlateau = True
                                    .CumHydrocarbonAtPlateauStart = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Cum. Oil at Cut Decline Plateau Start").Value),
                             PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
                                End If
                                .CumHydrocarbonAtPlateauEnd = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Cum. Oil at Cut Decline Plateau End").Value),
                                PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
                                'Read Oil Pred Start
                                Select Case CStr(xRow.Cells("Water-cut Start Option").Value)
                                    Case "Honor last prior historical"
                                        .PredictionStartOption = Core.ParameterSpecification.HonorLastPriorHistorical
                                    Case "Honor last prior well-test"
                                        .PredictionStartOption = Core.ParameterSpecification.HonorLastPriorWellTest
                                    Case Else
                                        .PredictionStartOption = Core.ParameterSpecification.UserSpecified
                                        If .ParentModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                                            If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                                                .HydrocarbonCutOnPlateau = 1 - Val(xRow.Cells(m_DeclineInitialWcText).Value)
                                            Else
                                                .SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(1 - Val(xRow.Cells(m_DeclineInitialWcText).Value), xWellProperties.Well.CumOilAtPredStart)
                                            End If
                                        End If
                                End Select
                                If ParentModel.UserInputsDeclineRateNotUR = True Then

                                    Dim declineRateAtPlateauEnd As Double = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_Decline_d_OilCutText).Value),
                                       PhysicalQuantityList.ftInverseLiquid, 0.000001, 0.000001)

                                    Dim cumHCAtDeclineStart As Double
                                    Dim QAtDeclineStart As Double
                                    If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                                        cumHCAtDeclineStart = .CumHydrocarbonAtPlateauEnd
                                        QAtDeclineStart = .dQ_dX_OnPlateau
                                    Else
                                        cumHCAtDeclineStart = .CumHydrocarbonAtPredictionStart
                                        .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPredictionStart)
                                        QAtDeclineStart = .dQ_dX
                                    End If
                                    Dim cumHCAtDeclineEnd As Double = cumHCAtDeclineStart

                                    If .PredictionStartOption <> Core.ParameterSpecification.UserSpecified Then
                                        'we need to use Q at start and start as additional points
                                        QAtDeclineStart = .dQ_dXatPointThatPredictionStartHonours
                                        cumHCAtDeclineEnd = .CumHydrocarbonAtPointThatPredictionStartHonours
                                    End If

                                    .SetParametersFrom_D_and_dQ_dX(declineRateAtPlateauEnd, cumHCAtDeclineStart, QAtDeclineStart, cumHCAtDeclineEnd)
                                End If
                            End With
                        End If
                        If liquidRateNeeded Then
                            .LiquidRate_Terminal = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Terminal Liquid-rate").Value), PhysicalQuantityList.ftLiquidRate, 1.0#, 1.0#)
                            Select Case CStr(xRow.Cells("Liquid-rate Start Option").Value)
                                Case "Honor last prior historical"
                                    .LiquidRateStartOption(FUTURES.Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical
                                Case "Honor last prior well-test"
                                    .LiquidRateStartOption(FUTURES.Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest
                                Case Else
                                    .LiquidRateStartOption(FUTURES.Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified
                                    .LiquidRate_AtChosenStart = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_DeclineInitialLiquidRateText).Value), PhysicalQuantityList.ftLiquidRate, 1.0#, 1.0#)
                            End Select
                        End If
                    End With 'oilWaterModel
                    If typeOfGasCalculation = "GOR trend" Then
                        'Gas decline option
                        .ProductionModel.GasOptionWithDecline = FUTURES.Core.ProductionModel.GasOptionsWithDecline.GORtrend
                        With .ProductionModel.OilWaterDeclineModel
                            .Gor_Terminal = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Terminal GOR").Value), PhysicalQuantityList.ftGOR, 1.0#, 1.0#)
                            Select Case CStr(xRow.Cells("GOR Start Option").Value)

                                Case "Honor last prior historical"
                                    .GorStartOption(FUTURES.Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical
                                Case "Honor last prior well-test"
                                    .GorStartOption(FUTURES.Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest
                                Case Else
                                    .GorStartOption(FUTURES.Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified
                                    .Gor_AtChosenStart = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(m_GorTrendInitialText).Value),
                                    PhysicalQuantityList.ftGOR, 1.0#, 1.0#)

                            End Select
                        End With
                    End If
                Case "Gas ProdGor"
                Case "No Oil"
            End Select


            Select Case CStr(xRow.Cells("Pressure Datum Shift Option").Value)
                Case "Honor last prior historical"
                    .PressureDatumShiftOption = ParameterSpecification.HonorLastPriorHistorical
                Case "Honor last prior well-test"
                    .PressureDatumShiftOption = ParameterSpecification.HonorLastPriorWellTest
                Case Else
                    .PressureDatumShiftOption = ParameterSpecification.UserSpecified
                    .ReservoirWellDatumShift = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Reservoir-Well Datum Shift").Value), PhysicalQuantityList.ftPressure, 1.0#, 1.0#)
                    .NodeToPipelineDatumShift = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Well-Tubing Datum Shift").Value), PhysicalQuantityList.ftPressure, 1.0#, 1.0#)
            End Select

            If CStr(xRow.Cells("Inflow Equation").Value) = "Linear/Vogel" Then
                .InflowEquation = WellProperties.InflowEquationTypes.Linear
            Else
                .InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure
            End If

            Select Case CStr(xRow.Cells("Local Reservoir Pressure Option").Value)
                Case "From Reservoir"
                    .LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromReservoir
                Case "From Well Table BHP"
                    .LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromWellTableBhp
                Case "From Well Table THP"
                    .LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromWellTableThp
                Case Else
                    Throw New FUTUREException("Unexpected value ('" & CStr(xRow.Cells("Local Reservoir Pressure Option").Value) & "') for well Local Reservoir Pressure option.Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            End Select
            If Trim(CStr(xRow.Cells("Productivity Index").Value)) <> "" Then
                If .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Or .Well.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                    .InitialLiquidPI = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Productivity Index").Value), PhysicalQuantityList.ftGasProdIndex, 1.0#, 1.0#)
                Else
                    .InitialLiquidPI = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Productivity Index").Value), PhysicalQuantityList.ftLiquidProdIndex, 1.0#, 1.0#)
                End If
            Else
                .InitialLiquidPI = 1.0E+20
            End If
            .GPP_A = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Pseudo-pressure A").Value), PhysicalQuantityList.ftGpp_A, 1.0#, 1.0#)
            .GPP_F = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Pseudo-pressure F").Value), PhysicalQuantityList.ftGpp_F, 1.0#, 1.0#)
            .ProductionModel.TableFromProfile.HonourShutInPeriods = CBool(xRow.Cells("Honor Table Shut-In Periods").Value)
            .RateMultiplier = TextToNumericVar(CStr(xRow.Cells("Rates Multiplier").Value), 1.0#, 1.0#)

            .ReservesMultiplier = TextToNumericVar(CStr(xRow.Cells("Reserves Multiplier").Value), 1.0#, 1.0#)
            .ValueMultiplier = TextToNumericVar(CStr(xRow.Cells("Value Multiplier").Value), 1.0#, 1.0#)
            .RampUpDuration = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Ramp-up Duration").Value), PhysicalQuantityList.ftOther, 1.0#, 1.0#)
            .RampUpStartFraction = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Ramp-up Start Fraction").Value), PhysicalQuantityList.ftOther, 1.0#, 1.0#)

            Dim oneOverGwConversion As Double = 1.0# / ParentModel.UdfGasWeightFieldToMetricConversionMultiplier
            .UdfOilWeight = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(UdfOilWeightColumnName).Value), ParentModel.UdfLiquidWeightPhysicalQuantity, 1.0#, 1.0#)
            .UdfWaterWeight = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(UdfWaterWeightColumnName).Value), ParentModel.UdfLiquidWeightPhysicalQuantity, 1.0#, 1.0#)
            .UdfProdGasWeight = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(UdfProducedGasWeightColumnName).Value), ParentModel.UdfGasWeightPhysicalQuantity, oneOverGwConversion, 1.0#)
            .UdfLiftGasWeight = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(UdfLiftGasWeightColumnName).Value), ParentModel.UdfGasWeightPhysicalQuantity, oneOverGwConversion, 1.0#)

            .OilConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Max Oil Rate").Value), PhysicalQuantityList.ftLiquidRate, 1.0#, 1.0#)
            .WaterConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Max Water Rate").Value), PhysicalQuantityList.ftLiquidRate, 1.0#, 1.0#)
            .LiquidConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Max Liquid Rate").Value), PhysicalQuantityList.ftLiquidRate, 1.0#, 1.0#)
            .TotalGasConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Max Total Gas Rate").Value), PhysicalQuantityList.ftGasRate, 1000.0#, 1.0#)
            .LiftGasConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Max LiftGas Rate").Value), PhysicalQuantityList.ftGasRate, 1000.0#, 1.0#)
            .ProdGasConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Max Produced Gas Rate").Value), PhysicalQuantityList.ftGasRate, 1000.0#, 1.0#)


            Select Case CStr(xRow.Cells("Min TGLR Option").Value)
                Case "Honor last prior historical"
                    .TGLRConstraintOption = ParameterSpecification.HonorLastPriorHistorical
                Case "Honor last prior well-test"
                    .TGLRConstraintOption = ParameterSpecification.HonorLastPriorWellTest
                Case Else
                    .TGLRConstraintOption = ParameterSpecification.UserSpecified
                    .TGLRConstraint = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Min TGLR (for gaslift)").Value), PhysicalQuantityList.ftGOR, 1.0#, 1.0#)
            End Select
            .TGLRonlyBelowMaxLiftGas = CBool(xRow.Cells("TGLR only below Max LiftGas").Value)


        End With 'well properties

#End Region


#Region "Read values from grid and put into the choke for abandonment (in SelectedEntity)"


        With xWellProperties.TopChoke
            .AbandonmentOilRate = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Abandonment Oil Rate").Value), PhysicalQuantityList.ftLiquidRate, 1.0#, 1.0#)
            .AbandonmentGasRate = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Abandonment Gas Rate").Value), PhysicalQuantityList.ftGasRate, 1000.0#, 1.0#)
            .AbandonmentWaterCut = Core.Utilities.TextToNumericVar(CStr(xRow.Cells("Abandonment Water-cut").Value), 1.0#, Double.NaN)
            .AbandonmentPGOR = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Abandonment GOR").Value), PhysicalQuantityList.ftGOR, 1.0#, 1.0#)

            xWellProperties.PowerUsedConstant = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used base load").Value), PhysicalQuantityList.ftOther, 1.0#, 1.0#)
            xWellProperties.PowerUsedPerFluid.Oil = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Oil").Value), PhysicalQuantityList.ftInverseLiquid, 1.0#, 1.0#)
            xWellProperties.PowerUsedPerFluid.Water = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Water").Value), PhysicalQuantityList.ftInverseLiquid, 1.0#, 1.0#)
            xWellProperties.PowerUsedPerFluid.TotalGas = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Total Gas").Value), PhysicalQuantityList.ftInverseGas, 1.0#, 1.0#)
            xWellProperties.PowerUsedPerFluid.LiftGas = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Lift Gas").Value), PhysicalQuantityList.ftInverseGas, 1.0#, 1.0#)
            xWellProperties.PowerUsedPerFluid.InjectionWater = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Injection Water").Value), PhysicalQuantityList.ftInverseLiquid, 1.0#, 1.0#)
            xWellProperties.PowerUsedPerFluid.InjectionGas = ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells("Power used for Injection Gas").Value), PhysicalQuantityList.ftInverseGas, 1.0#, 1.0#)
        End With 'choke
#End Region

        If xWellProperties.ProductionModel.OilWaterDeclineModel IsNot Nothing Then
            With xWellProperties.ProductionModel.OilWaterDeclineModel.CutModel
                If .TechnicalUR <= .CumHydrocarbonAtPredictionStart Then
                    .TechnicalUR = .CumHydrocarbonAtPredictionStart + 1
                End If
                If .ParentOilWaterDeclineModel.RateModel.TechnicalUR <= .CumHydrocarbonAtPredictionStart Then
                    .ParentOilWaterDeclineModel.RateModel.TechnicalUR = .CumHydrocarbonAtPredictionStart + 1
                End If
            End With
        End If
        If xWellProperties.ProductionModel.GasDeclineModel IsNot Nothing Then
            With xWellProperties.ProductionModel.GasDeclineModel
                If .TechnicalUR <= .CumHydrocarbonAtPredictionStart Then
                    .TechnicalUR = .CumHydrocarbonAtPredictionStart + 1
                End If
            End With
        End If

        xWellProperties.ProductionModel.EnsureSuitableForNetwork()
        xWellProperties.ProductionModel.AutoFitDeclinesNowIfNecessary()
        xWellProperties.RequireReCalculationOfOilAndGasUrLimits()
    End Sub

End Class
