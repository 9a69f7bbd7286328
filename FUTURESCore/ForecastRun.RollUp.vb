' Allocates each tranche's increment of sales to the wells it adds, and coordinates finishing a
' roll-up across calculation threads. The queue entry point runs RollUpThisTranche, which
' allocates the increment and then clears awaiting flags. For roll-up runs and variants with
' sales, it also starts FinishRollUp as a tracked task. FinishRollUp waits until no tranche
' definition is still awaiting. It then builds each sales increment forecast's incremental
' reporting profile and writes it to the database. The flags on forecast definitions and runs are
' the shared state that orders this work; a separate routine computes history pressures for groups
' of connected material-balance reservoirs.
Imports System.Collections.Concurrent
Imports System.Data.Common
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Xml.Serialization
Imports FUTURES.Core.WellProductionProfileType
Imports Highs.Native
Imports MathNet.Numerics

Partial Public Class ForecastRun
    Inherits Model
    Implements IForecastCalculation, IProductionProfileSource



    ''' <summary>
    ''' Runs last, on its own task. For a roll-up, the loop below blocks this thread until every
    ''' tranche definition has cleared its awaiting flag, so the sales forecasts see all tranches'
    ''' allocations.
    ''' </summary>
    Friend Sub FinishRollUp()
        If Me.ForecastDefinition.IsRollup Then
            Dim awaiting As Boolean
            Do
                ' Checked at the start of each pass, so a cancelled or failed calculation stops
                ' waiting and skips the writes below.
                If Me.ParentModel.CalculationCancelledByUser Or Me.ParentModel.ErrorEncounteredDuringCalculation Then Exit Sub
                awaiting = False
                For Each Forecast In Me.ForecastDefinition.GetRollupTrancheForecastDefinitions
                    If Forecast.AwaitingCompletionOfRollUpCalculations Then
                        awaiting = True
                        Exit For
                    End If
                Next

                If awaiting Then
                    ' Polls once a second. There is no timeout, so the wait ends only when the
                    ' flags clear or the model is cancelled or errors.
                    System.Threading.Thread.Sleep(1000)
                End If

            Loop While awaiting = True

        End If

        Dim parallelOptions As New ParallelOptions()
        ' Caps concurrent sales forecasts at the configured thread count. Each forecast computes
        ' and then writes its own profiles, in that order.
        parallelOptions.MaxDegreeOfParallelism = FUTUREApplication.Instance.CoreSettings.MaxNumberOfCalculationThreads
        Parallel.ForEach(Me.SalesIncrementForecasts, parallelOptions, Sub(xSalesForecast)
                                                                          xSalesForecast.CalculateIncrementalSalesReportingProfileFromWells()
                                                                          xSalesForecast.WritePropertiesAndIncrementalProfilesToDatabase()
                                                                      End Sub)
        ' Cleared only after every write has returned, so anything watching this flag sees
        ' finished database results.
        Me.ForecastDefinition.AwaitingCompletionOfRollUpCalculations = False
    End Sub

    ''' <summary>
    ''' Called from the calculation queue for one run; after the allocation, it decides which
    ''' awaiting flags this run may clear.
    ''' </summary>
    Friend Sub RollUpThisTranche()
        ' Looked up before the allocation so the flag check below refers to the same base run that
        ' was used to compute the increment.
        Dim baseRunInRollup = Me.BaseForecastRunInRollup()
        RollUpThisTranche_Execution()
        Me.IsAwaitingCompletionOfRollupOfThisTranche = False
        Me.SubmitLogMessages()
        ' If the base run has already finished its own tranche, this run was the last outstanding
        ' one, so it clears the base definition's flag.
        If baseRunInRollup IsNot Nothing AndAlso baseRunInRollup.IsAwaitingCompletionOfRollupOfThisTranche = False Then
            baseRunInRollup.ForecastDefinition.AwaitingCompletionOfRollUpCalculations = False
        End If
        If Me.ForecastDefinition.IsRollup Or Me.ForecastDefinition.IsVariantWithSales Then
            ' Added to CalculationTasks so the model can track it; run as a separate task because
            ' FinishRollUp may sleep while it polls.
            Me.ParentModel.CalculationTasks.Add(Task.Run(Sub() FinishRollUp()))
        Else
            Dim tForecastRunWithMeAsBaseInRollup = Me.ForecastRunWithMeAsBaseInRollup()
            If tForecastRunWithMeAsBaseInRollup Is Nothing OrElse tForecastRunWithMeAsBaseInRollup.IsAwaitingCompletionOfRollupOfThisTranche = False Then
                'this is case where run is in rollup, but is not base, so neither
                'the tranche or the rollup is awaiting
                Me.ForecastDefinition.AwaitingCompletionOfRollUpCalculations = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Allocates this tranche's increment of sales at each sales point (its sales less those of the base tranche) to
    ''' the wells that the tranche adds, writing each well's share to that well in the sales increment forecast of
    ''' the sales point. Shares follow the wells' quantities in each calculation step: at the wellhead, or along the
    ''' path from well to sales point when the sales point allocates by that flow; only wells in the sales point's
    ''' allocation category share, when it has one. A fluid no added well produces in a step is shared by the
    ''' secondary fluid (e.g. oil by condensate), and otherwise equally.
    ''' </summary>
    Private Sub RollUpThisTranche_Execution()
        ' Sales increment forecasts live on the parent roll-up's run when one is enabled;
        ' otherwise this run's own are used.
        Dim RollUpRun As ForecastRun = If(ForecastDefinition.ParentRollupForecastDefinitionIfEnabled IsNot Nothing, ForecastDefinition.ParentRollupForecastDefinitionIfEnabled.ForecastRun, Me)
        If RollUpRun Is Nothing OrElse RollUpRun.SalesIncrementForecasts Is Nothing Then Exit Sub
        Dim BaseRun As ForecastRun = BaseForecastRunInRollup
        Dim FluidSpecs As New List(Of FluidRollUpSpec)
        ' One spec per fluid index 0 to 20. Oil, condensate, total gas and produced gas also name
        ' a partner fluid, and oil and the gases name fuel oil or fuel gas. All other fluids get a
        ' spec with no extra fluids.
        For FluidIndex As Integer = 0 To 20
            Select Case FluidIndex
                Case DoubleFluidSet.OIL_INDEX : FluidSpecs.Add(New FluidRollUpSpec(FluidIndex, -1, DoubleFluidSet.CONDENSATE_INDEX, DoubleFluidSet.FUELOIL_INDEX))
                Case DoubleFluidSet.CONDENSATE_INDEX : FluidSpecs.Add(New FluidRollUpSpec(FluidIndex, -1, DoubleFluidSet.OIL_INDEX, -1))
                Case DoubleFluidSet.TOTALGAS_INDEX, DoubleFluidSet.PRODUCEDGAS_INDEX
                    FluidSpecs.Add(New FluidRollUpSpec(FluidIndex, -1, If(FluidIndex = DoubleFluidSet.TOTALGAS_INDEX, DoubleFluidSet.PRODUCEDGAS_INDEX, DoubleFluidSet.TOTALGAS_INDEX), DoubleFluidSet.FUELGAS_INDEX))
                Case Else : FluidSpecs.Add(New FluidRollUpSpec(FluidIndex, -1, -1, -1))
            End Select
        Next
        Dim NSteps As Integer = NumberOfCalculationSteps
        For Each SalesForecast In RollUpRun.SalesIncrementForecasts
            Dim SalesPoint As Node = NodeFoundFromName(SalesForecast.SalesEntityInRollUp.Name, False)
            If SalesPoint Is Nothing Then Continue For
            Dim BaseSalesPoint As Node = If(BaseRun Is Nothing, Nothing, BaseRun.NodeFoundFromName(SalesPoint.Name, False))
            ' Path rates are used only when the sales point asks for them and actually holds path
            ' profiles; otherwise wellhead profiles drive the shares.
            Dim UsePaths As Boolean = SalesPoint.IsUsingWellPathRatesForSalesAllocation AndAlso SalesPoint.PathProfilesForWellsInTranche IsNot Nothing
            Dim AllocationCategory As Category = SalesPoint.CategoryForSalesAllocation
            ' The wells this tranche adds, each with its copy in the sales increment forecast.
            Dim RollUps As New List(Of WellRollUp)
            For Each Res In Reservoirs
                For Each Wll In Res.WellSegments
                    If Not Wll.IsIncludedInForecast Then Continue For
                    Dim BaseWell As Well = If(BaseRun Is Nothing, Nothing, BaseRun.WellSegmentFoundFromName(Wll.Name))
                    ' A well the base run already includes is not part of this tranche's
                    ' increment, so it gets no share.
                    If BaseWell IsNot Nothing AndAlso BaseWell.IsIncludedInForecast Then Continue For
                    If AllocationCategory IsNot Nothing AndAlso Wll.GetCategory(AllocationCategory.ParentCategorisation) IsNot AllocationCategory Then Continue For
                    Dim SalesWell As Well = SalesForecast.WellSegmentFoundFromName(Wll.Name)
                    If SalesWell Is Nothing Then Continue For
                    With SalesWell.ResultsProfileForReporting
                        ' Grows the sales copy's arrays so that writing at any step up to NSteps
                        ' stays in range.
                        If .UpperBound < NSteps Then .ReDimArrays(NSteps, True)
                    End With
                    RollUps.Add(New WellRollUp With {.WellHeadWell = Wll, .SalesIncrementWell = SalesWell})
                Next
            Next
            ' With no added wells there is nothing to divide by, so the sales point is skipped.
            If RollUps.Count = 0 Then Continue For
            For TimeIndex As Integer = 1 To NSteps
                ' TimeStepArray(0) is the start date, so step 1 spans the first interval;
                ' zero-length or backward steps are skipped to avoid dividing by zero.
                Dim CalDays As Double = (TimeStepArray(TimeIndex) - TimeStepArray(TimeIndex - 1)).TotalDays
                If CalDays <= 0 Then Continue For
                For Each Spec In FluidSpecs
                    Dim SalesIncrement As Double = QuantityInStep(SalesPoint.ResultsProfileForReporting, Spec.SalesFluidIndex, TimeIndex)
                    ' The increment can be negative when the base sales point sells more in this
                    ' step; that sign carries into every well's rate.
                    If BaseSalesPoint IsNot Nothing Then SalesIncrement -= QuantityInStep(BaseSalesPoint.ResultsProfileForReporting, Spec.SalesFluidIndex, TimeIndex)
                    Dim SumPrimary, SumSecondary As Double
                    For Each RollUp In RollUps
                        Dim KeyProfile As DatabaseProductionProfile = Nothing
                        ' Falls back to the wellhead profile for any well without a path profile,
                        ' even when path rates are in use.
                        If Not UsePaths OrElse Not SalesPoint.PathProfilesForWellsInTranche.TryGetValue(RollUp.WellHeadWell, KeyProfile) Then KeyProfile = RollUp.WellHeadWell.ResultsProfileForReporting
                        With RollUp
                            .WellHeadQuantity = QuantityInStep(KeyProfile, Spec.WellFluidIndex, TimeIndex)
                            If Spec.RemovedFluidIndex >= 0 Then .WellHeadQuantity -= QuantityInStep(KeyProfile, Spec.RemovedFluidIndex, TimeIndex)
                            ' Quantities are clamped at zero so that subtracting the removed fluid
                            ' cannot give a well a negative weight.
                            .WellHeadQuantity = Math.Max(0.0, .WellHeadQuantity)
                            .SecondaryWellHeadQuantity = If(Spec.SecondaryWellFluidIndex >= 0, Math.Max(0.0, QuantityInStep(KeyProfile, Spec.SecondaryWellFluidIndex, TimeIndex)), 0.0)
                            SumPrimary += .WellHeadQuantity : SumSecondary += .SecondaryWellHeadQuantity
                        End With
                    Next
                    For Each RollUp In RollUps
                        ' Share by primary quantity first, then by secondary, and equally as a
                        ' last resort. For example, with three wells and both sums zero, each gets
                        ' 1/3.
                        Dim Share As Double = If(SumPrimary > 0, RollUp.WellHeadQuantity / SumPrimary, If(SumSecondary > 0, RollUp.SecondaryWellHeadQuantity / SumSecondary, 1.0 / RollUps.Count))
                        ' Written as a rate: an increment of 300 over a 30-day step gives 10 per
                        ' day, times the well's share.
                        RollUp.WriteScaledRate(Share * SalesIncrement / CalDays, TimeIndex, Spec.SalesFluidIndex, CalDays)
                    Next
                Next
            Next
        Next
    End Sub

    ''' <summary> The quantity of a fluid in a profile over the calculation step ending at TimeIndex (0 if the profile is too short). </summary>
    Private Function QuantityInStep(Profile As DatabaseProductionProfile, FluidIndex As Integer, TimeIndex As Integer) As Double
        ' Any missing or short profile, or a fluid index of -1, contributes nothing instead of
        ' throwing.
        If Profile Is Nothing OrElse FluidIndex < 0 OrElse Profile.UpperBound < TimeIndex Then Return 0.0
        With Profile.RateAndCumulativeArrays(FluidIndex)
            ' The step's quantity is the difference between cumulatives. For example, 1500 at
            ' TimeIndex 4 less 1200 at 3 gives 300. Callers pass TimeIndex ≥ 1, so TimeIndex − 1
            ' stays in range.
            Return .Cumulative(TimeIndex) - .Cumulative(TimeIndex - 1)
        End With
    End Function

    ''' <summary>
    ''' Entry point used by the calculation queue; all roll-up work for this run starts here.
    ''' </summary>
    Private Sub ExecuteCalculationQueueAction() Implements IForecastCalculation.ExecuteCalculationQueueAction
        Me.RollUpThisTranche()
    End Sub

    ''' <summary>
    ''' Rebuilds the partition each call, so groups from an earlier run are discarded.
    ''' </summary>
    Private Sub CalculatePressuresDuringHistory()
        Me.PartitionOfConnectedReservoirsWithMaterialBalance = New List(Of Reservoir.SetOfConnectedReservoirs)
        Dim connectedReservoirsThatNeedReservoirPressureCalc As New HashSet(Of Reservoir)
        For Each RES In Me.Reservoirs
            If RES.ForecastProperties.MaterialBalance.UseForReservoirPressure Then
                connectedReservoirsThatNeedReservoirPressureCalc.Add(RES)
                With RES.ForecastProperties.MaterialBalance
                    ' Resets in-place volumes to the initial volumes before history, so pressures
                    ' start from the initial state.
                    .OIP = .STOIIP
                    .GIP = .GIIP
                    .WIP = .WIIP
                    .Update()
                End With
            End If
        Next
        ' Each pass seeds a new group from an arbitrary remaining reservoir. The loop ends only as
        ' TakeGroupOfConnectedReservoirs empties the set.
        Do While connectedReservoirsThatNeedReservoirPressureCalc.Count > 0
            Dim xSetOfConnectedReservoirs As New Reservoir.SetOfConnectedReservoirs
            Me.PartitionOfConnectedReservoirsWithMaterialBalance.Add(xSetOfConnectedReservoirs)
            xSetOfConnectedReservoirs.TakeGroupOfConnectedReservoirs(connectedReservoirsThatNeedReservoirPressureCalc.First, connectedReservoirsThatNeedReservoirPressureCalc)
        Loop
        ' Groups are computed one after another, each over its own connected reservoirs.
        For Each xSetOfConnectedReservoirs In Me.PartitionOfConnectedReservoirsWithMaterialBalance
            xSetOfConnectedReservoirs.CalculatePressuresDuringHistory()
        Next
    End Sub


End Class
