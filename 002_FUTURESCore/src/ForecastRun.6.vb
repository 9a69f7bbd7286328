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



    Friend Sub FinishRollUp()
        If Me.ForecastDefinition.IsRollup Then
            Dim awaiting As Boolean
            ' Polls once a second until no tranche of the roll-up is still flagged as awaiting. It
            ' returns without computing sales profiles if the user cancels or an error is
            ' recorded.
            Do
                If Me.ParentModel.CalculationCancelledByUser Or Me.ParentModel.ErrorEncounteredDuringCalculation Then Exit Sub
                awaiting = False
                For Each Forecast In Me.ForecastDefinition.GetRollupTrancheForecastDefinitions
                    If Forecast.AwaitingCompletionOfRollUpCalculations Then
                        awaiting = True
                        Exit For
                    End If
                Next

                If awaiting Then
                    System.Threading.Thread.Sleep(1000)
                End If

            Loop While awaiting = True

        End If

        Dim parallelOptions As New ParallelOptions()
        parallelOptions.MaxDegreeOfParallelism = FUTUREApplication.Instance.CoreSettings.MaxNumberOfCalculationThreads
        Parallel.ForEach(Me.SalesIncrementForecasts, parallelOptions, Sub(xSalesForecast)
                                                                          xSalesForecast.CalculateIncrementalSalesReportingProfileFromWells()
                                                                          xSalesForecast.WritePropertiesAndIncrementalProfilesToDatabase()
                                                                      End Sub)
        ' Cleared only after every sales increment profile has been calculated and written.
        Me.ForecastDefinition.AwaitingCompletionOfRollUpCalculations = False
    End Sub

    Friend Sub RollUpThisTranche()
        Dim baseRunInRollup = Me.BaseForecastRunInRollup()
        RollUpThisTranche_Execution()
        Me.IsAwaitingCompletionOfRollupOfThisTranche = False
        Me.SubmitLogMessages()
        ' The base run's awaiting flag is cleared only once the base tranche itself has finished,
        ' so whichever of the two finishes last clears it.
        If baseRunInRollup IsNot Nothing AndAlso baseRunInRollup.IsAwaitingCompletionOfRollupOfThisTranche = False Then
            baseRunInRollup.ForecastDefinition.AwaitingCompletionOfRollUpCalculations = False
        End If
        If Me.ForecastDefinition.IsRollup Or Me.ForecastDefinition.IsVariantWithSales Then
            ' Runs on its own task because FinishRollUp may block while polling. The task is
            ' tracked with the other calculation tasks.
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

    Private Sub ExecuteCalculationQueueAction() Implements IForecastCalculation.ExecuteCalculationQueueAction
        Me.RollUpThisTranche()
    End Sub

    Private Sub CalculatePressuresDuringHistory()
        ' Rebuilt on every call, so groups from an earlier calculation are not reused.
        Me.PartitionOfConnectedReservoirsWithMaterialBalance = New List(Of Reservoir.SetOfConnectedReservoirs)
        Dim connectedReservoirsThatNeedReservoirPressureCalc As New HashSet(Of Reservoir)
        For Each RES In Me.Reservoirs
            If RES.ForecastProperties.MaterialBalance.UseForReservoirPressure Then
                connectedReservoirsThatNeedReservoirPressureCalc.Add(RES)
                With RES.ForecastProperties.MaterialBalance
                    ' History pressures start from the initial in-place volumes.
                    .OIP = .STOIIP
                    .GIP = .GIIP
                    .WIP = .WIIP
                    .Update()
                End With
            End If
        Next
        ' Each pass takes one connected group, seeded by any remaining reservoir. The loop ends
        ' only if each call removes at least that seed from the set.
        Do While connectedReservoirsThatNeedReservoirPressureCalc.Count > 0
            Dim xSetOfConnectedReservoirs As New Reservoir.SetOfConnectedReservoirs
            Me.PartitionOfConnectedReservoirsWithMaterialBalance.Add(xSetOfConnectedReservoirs)
            xSetOfConnectedReservoirs.TakeGroupOfConnectedReservoirs(connectedReservoirsThatNeedReservoirPressureCalc.First, connectedReservoirsThatNeedReservoirPressureCalc)
        Loop
        For Each xSetOfConnectedReservoirs In Me.PartitionOfConnectedReservoirsWithMaterialBalance
            xSetOfConnectedReservoirs.CalculatePressuresDuringHistory()
        Next
    End Sub


End Class
