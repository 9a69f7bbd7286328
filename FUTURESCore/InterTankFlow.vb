' Models a link between two reservoirs that moves oil, gas and water from the tank with the higher
' potential to the other during a forecast. The SourceReservoir and EndReservoir setters keep each
' reservoir's lists of flows in step with this link. Each forecast step runs in order:
' CalculateFlowInCurrentStep fills FlowInCurrentStep, UpdateTanksWithFlow moves those volumes
' between the two material balances and adds them to a per-step accumulator, then
' UpdateCalculatedHistoricals or UpdateCumulatives_EntitySpecificPortion adds the accumulator to
' cumulative profiles and resets it. Flow indexes, pressures and validity come from the first
' scenario entity.
Imports FUTURES.Utilities

''' <summary>
''' An InterTankFlow is a connection between two reservoirs (tanks) where the
'''   rate of material transfer (water, oil and/or gas) is proportional to the
'''   difference in the average pressures in the reservoirs.
''' </summary>
Public Class InterTankFlow

    Inherits EntityInModelWithForecastProfile
    Implements IEntityWithGUI

    ''' <summary>
    ''' Set these only through SourceReservoir and EndReservoir, so the reservoirs' flow lists stay
    ''' in step with them.
    ''' </summary>
    Private m_SourceReservoir As Reservoir
    Private m_EndReservoir As Reservoir

    Public Sub New()

        MyBase.New()
        ' Both constructors turn on the base class's automatic schema and CopyTo handling.
        m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub

    Public Sub New(ParentModel As Model, NameOfFlow As String)
        MyBase.New(ParentModel, NameOfFlow)
        m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub

    ''' <summary>
    ''' False tells the base class that this entity's profiles are not built from a sum of wells.
    ''' </summary>
    Friend Overrides ReadOnly Property UsesSumOfWellsForProfiles As Boolean
        Get
            Return False
        End Get
    End Property

    '''<summary>
    ''' Sets the source and end reservoirs to mostly likely values.
    '''</summary>
    Public Sub SetInitialReservoirs()

        ' At least two reservoirs are needed; otherwise an ApplicationException is thrown before
        ' anything changes.
        If ParentModel.Reservoirs.Count < 2 Then
            Throw New ApplicationException("Do not have two reservoirs to use as initial set-up for a Inter-Tank Flow. ")
        End If

        'Try to use the source reservoir of any other inter-tank flow.
        Dim xSourceRes As Reservoir = Nothing
        ' Reuses the source of the first other flow that has one, so new flows tend to share a
        ' source.
        For Each xITflow In ParentModel.InterTankFlows
            If xITflow IsNot Me And xITflow.SourceReservoir IsNot Nothing Then
                xSourceRes = xITflow.SourceReservoir
                Exit For
            End If
        Next

        'If no source reservoir was found then just take the last reservoir
        If xSourceRes Is Nothing Then
            ' The last reservoir in the model's list is the fallback source.
            xSourceRes = ParentModel.Reservoirs.Last
        End If

        'Look for an end-tank from xSourceRes's HC field.
        Dim xEndReservoir As Reservoir = Nothing
        If xSourceRes.HCField IsNot Nothing Then
            ' In the source's HC field, the first other reservoir with no flows at all wins at
            ' once; otherwise the first other reservoir met is kept. E.g. field reservoirs A (the
            ' source), B (has a flow) and C (no flows) give C; if C also had flows, B.
            For Each xRes In xSourceRes.HCField.Reservoirs
                If xRes IsNot xSourceRes Then
                    If xRes.InterTankFlowsWithMeAsSource.Count = 0 And xRes.InterTankFlowsWithMeAsEnd.Count = 0 Then
                        xEndReservoir = xRes
                        Exit For
                    ElseIf xEndReservoir Is Nothing Then
                        xEndReservoir = xRes
                    End If
                End If
            Next
        End If

        'If End Tank is Nothing then just look for any other reservoir
        If xEndReservoir Is Nothing Then
            ' Falls back to the first reservoir in the model that is not the source.
            For Each xRes In ParentModel.Reservoirs
                If xRes IsNot xSourceRes Then
                    xEndReservoir = xRes
                    Exit For
                End If
            Next
        End If

        ' Assigning through the properties registers this flow in both reservoirs' lists.
        SourceReservoir = xSourceRes
        EndReservoir = xEndReservoir
    End Sub

    Protected Overrides Sub Delete_EntitySpecific()
        MyBase.Delete_EntitySpecific()

        ' Clearing through the setters removes this flow from both reservoirs' lists.
        SourceReservoir = Nothing
        EndReservoir = Nothing
    End Sub

    Public Property SourceReservoir As Reservoir
        Get
            Return m_SourceReservoir
        End Get
        Set(value As Reservoir)
            ' Assigning the same reference does nothing, which avoids duplicate list entries and
            ' change events. Otherwise the flow moves from the old reservoir's source list to the
            ' new one's before the field changes.
            If value IsNot m_SourceReservoir Then
                If m_SourceReservoir IsNot Nothing Then
                    m_SourceReservoir.InterTankFlowsWithMeAsSource.Remove(Me)
                End If
                If value IsNot Nothing Then
                    value.InterTankFlowsWithMeAsSource.Add(Me)
                End If
                m_SourceReservoir = value
                NotifyPropertyChanged("SourceReservoir")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string when no source is set; the setter resolves the name through the
    ''' parent model.
    ''' </summary>
    Public Property SourceReservoirName As String
        Get
            If m_SourceReservoir IsNot Nothing Then
                Return m_SourceReservoir.Name
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            SourceReservoir = ParentModel.ReservoirFoundFromName(value, True)
        End Set
    End Property

    Public Property EndReservoir As Reservoir
        Get
            Return m_EndReservoir
        End Get
        Set(value As Reservoir)
            ' Same bookkeeping as SourceReservoir, but on the reservoirs' end lists.
            If value IsNot m_EndReservoir Then
                If m_EndReservoir IsNot Nothing Then
                    m_EndReservoir.InterTankFlowsWithMeAsEnd.Remove(Me)
                End If
                If value IsNot Nothing Then
                    value.InterTankFlowsWithMeAsEnd.Add(Me)
                End If
                m_EndReservoir = value
                NotifyPropertyChanged("EndReservoir")
            End If
        End Set
    End Property

    Public Property EndReservoirName As String
        Get
            If m_EndReservoir IsNot Nothing Then
                Return m_EndReservoir.Name
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            EndReservoir = ParentModel.ReservoirFoundFromName(value, True)
        End Set
    End Property

    ''' <summary>
    ''' The old end is held in a local because the first assignment overwrites it. Both assignments
    ''' go through the setters, so the reservoir lists and change events update.
    ''' </summary>
    Public Sub SwopSourceAndEndReservoirs()
        Dim oldSource As Reservoir = EndReservoir
        EndReservoir = SourceReservoir
        SourceReservoir = oldSource
    End Sub

    ''' <summary>
    ''' Each scenario gets an InterTankFlowProperties that holds this flow's indexes and pressure
    ''' settings.
    ''' </summary>
    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return New InterTankFlowProperties(ParentScenario, Me)
    End Function

    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            Return ParentModel.InterTankFlows
        End Get
    End Property

    ''' <summary>
    ''' An empty set: this flow contributes no weighted nodes.
    ''' </summary>
    Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
        Return New WeightedSet(Of Node)
    End Function

    ''' <summary>
    ''' Always the first scenario entity, cast to InterTankFlowProperties. The forecast calculation
    ''' reads its indexes and pressures from here.
    ''' </summary>
    Friend ReadOnly Property ForecastProperties As InterTankFlowProperties
        Get
            Return CType(ScenarioEntities(0), InterTankFlowProperties)
        End Get
    End Property

    ''' <summary>
    ''' Scales GasFlowIndex by the ratio of the current p/(z·μ) to the value seen on the first read.
    ''' E.g. a first read of 2000/(0.9·0.02) = 111111 and a later one of 1000/(0.8·0.02) = 62500
    ''' give a multiplier of 0.5625. If either value is not positive, or is NaN, the unscaled index
    ''' is returned.
    ''' </summary>
    Private ReadOnly Property GasFlowIndexAdjustedForPressure As Double
        Get
            With ForecastProperties
                Dim P_Z_visc As Double = .CurrentAveragePressure / (.CurrentAverageZfact * .CurrentAverageGasViscosity)
                ' The first computed value is latched as the baseline; nothing in this class
                ' resets it.
                If Double.IsNaN(m_InitialP_Z_Visc) Then
                    m_InitialP_Z_Visc = P_Z_visc
                End If

                If m_InitialP_Z_Visc > 0 And P_Z_visc > 0 Then
                    Return (.GasFlowIndex * (P_Z_visc / m_InitialP_Z_Visc))
                Else
                    Return .GasFlowIndex
                End If
            End With

        End Get
    End Property

    ''' <summary>
    ''' NaN marks the baseline as not yet captured.
    ''' </summary>
    Private m_InitialP_Z_Visc As Double = Double.NaN

    ''' <summary>
    ''' Sum of FlowInCurrentStep over the UpdateTanksWithFlow calls since the cumulatives were last
    ''' written; it is zeroed after each write.
    ''' </summary>
    Private m_FlowInCurrentForecastStep As New DoubleFluidSet

    'FlowInCurrentStep is Friend because it is set by the Node Network Proxy.
    Friend FlowInCurrentStep As New DoubleFluidSet

    ''' <summary>
    ''' Computes each phase's transfer for one step from the potential drop. When the drop is
    ''' negative, the end tank supplies the flow and the result is negated at the end, so positive
    ''' values always mean source to end. Nothing is computed unless both material balances are in
    ''' use.
    ''' </summary>
    Friend Sub CalculateFlowInCurrentStep(DaysInCurrentStep As Double)
        If ForecastProperties.IsValidWithSourceAndEndMaterialBalances Then
            Dim potentialDrop As Double
            ' Limits any phase's transfer in one step to 5% of what is in place in the supplying
            ' tank.
            Dim rateFraction_OIP As Double = 0.05
            With ForecastProperties
                potentialDrop = .CurrentPotentialDrop
                ' A zero drop zeroes every phase by scaling the existing set.
                If potentialDrop = 0.0 Then
                    FlowInCurrentStep *= 0.0
                    Exit Sub
                End If

                Dim sourceTankMB As MatBal
                Dim endTankMB As MatBal
                Dim MbPotentialDrop As Double
                ' The supplying tank is chosen by the sign of the drop. The drop is made positive
                ' so the formulas below work with positive numbers.
                If potentialDrop < 0 Then
                    sourceTankMB = EndReservoir.ForecastProperties.MaterialBalance
                    endTankMB = SourceReservoir.ForecastProperties.MaterialBalance
                    MbPotentialDrop = -potentialDrop
                Else
                    sourceTankMB = SourceReservoir.ForecastProperties.MaterialBalance
                    endTankMB = EndReservoir.ForecastProperties.MaterialBalance
                    MbPotentialDrop = potentialDrop
                End If

                Dim phase_IP As Double
                Dim exponentialValue As Double

                'Calculate the Oil Transfer
                phase_IP = sourceTankMB.OIP * rateFraction_OIP
                ' Transfer = cap·(1−exp(−days·index·drop/cap)), which approaches the cap for long
                ' steps. E.g. OIP 1e6 gives a cap of 50000; 30 days, index 10 and drop 100 give an
                ' exponent of 0.6 and a transfer of about 22559. Below an exponent of 1e-6, the
                ' linear form days·index·drop is used, which the exponential matches to first
                ' order. A cap of 1 or less means no transfer.
                If (phase_IP > 1.0) Then
                    exponentialValue = DaysInCurrentStep * .OilFlowIndex * MbPotentialDrop / phase_IP
                    If exponentialValue > 0.000001 Then
                        FlowInCurrentStep.Oil = phase_IP * (1 - Math.Exp(-exponentialValue))
                    Else
                        FlowInCurrentStep.Oil = DaysInCurrentStep * .OilFlowIndex * MbPotentialDrop
                    End If
                Else
                    FlowInCurrentStep.Oil = 0
                End If

                'Calculate the Gas Transfer
                phase_IP = sourceTankMB.GIP * rateFraction_OIP
                ' Gas uses the same form, with the pressure-scaled gas index and a cap of 5% of
                ' GIP.
                Dim gasFlowIndex_AdjustedForPressure As Double = GasFlowIndexAdjustedForPressure
                If (phase_IP > 1.0) Then
                    exponentialValue = DaysInCurrentStep * gasFlowIndex_AdjustedForPressure * MbPotentialDrop / phase_IP
                    If exponentialValue > 0.000001 Then
                        FlowInCurrentStep.ProducedGas = phase_IP * (1 - Math.Exp(-exponentialValue))
                    Else
                        FlowInCurrentStep.ProducedGas = DaysInCurrentStep * gasFlowIndex_AdjustedForPressure * MbPotentialDrop
                    End If
                Else
                    FlowInCurrentStep.ProducedGas = 0.0
                End If
                ' Total gas is set equal to produced gas.
                FlowInCurrentStep.TotalGas = FlowInCurrentStep.ProducedGas

                'Calculate the Water Transfer
                phase_IP = sourceTankMB.WIP * rateFraction_OIP
                ' Water uses the same form, with a cap of 5% of WIP.
                If (phase_IP > 1.0) Then
                    exponentialValue = DaysInCurrentStep * .WaterFlowIndex * MbPotentialDrop / phase_IP
                    If exponentialValue > 0.000001 Then
                        FlowInCurrentStep.Water = phase_IP * (1 - Math.Exp(-exponentialValue))
                    Else
                        FlowInCurrentStep.Water = DaysInCurrentStep * .WaterFlowIndex * MbPotentialDrop
                    End If

                Else
                    FlowInCurrentStep.Water = 0.0
                End If
            End With

            ' Restores direction: negative values mean flow from the end reservoir back to the
            ' source.
            If potentialDrop < 0 Then
                FlowInCurrentStep *= -1.0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Subtracts the step's volumes from the source balance and adds them to the end balance (a
    ''' negative flow moves them the other way), then calls Update on each. The flow is added to the
    ''' accumulator only after both balances change. Does nothing when either balance is not in use,
    ''' matching CalculateFlowInCurrentStep.
    ''' </summary>
    Friend Sub UpdateTanksWithFlow()
        If ForecastProperties.IsValidWithSourceAndEndMaterialBalances Then
            With SourceReservoir.ForecastProperties.MaterialBalance
                .OIP -= FlowInCurrentStep.Oil
                .GIP -= FlowInCurrentStep.ProducedGas
                .WIP -= FlowInCurrentStep.Water
                .Update()
            End With

            With EndReservoir.ForecastProperties.MaterialBalance
                .OIP += FlowInCurrentStep.Oil
                .GIP += FlowInCurrentStep.ProducedGas
                .WIP += FlowInCurrentStep.Water
                .Update()
            End With
            m_FlowInCurrentForecastStep += FlowInCurrentStep
        End If
    End Sub
    ''' <summary>
    ''' Sets each cumulative at TimeIndex to the previous cumulative plus the accumulator, so
    ''' TimeIndex must be at least 1. Produced gas mirrors total gas, and pressures are copied from
    ''' both reservoirs' histories at TimeIndex−1. The accumulator is then reset.
    ''' </summary>
    Friend Sub UpdateCalculatedHistoricals(TimeIndex As Integer)
        With CalculatedHistory
            .Oil.Cumulative(TimeIndex) = .Oil.Cumulative(TimeIndex - 1) + m_FlowInCurrentForecastStep.Oil
            .TotalGas.Cumulative(TimeIndex) = .TotalGas.Cumulative(TimeIndex - 1) + m_FlowInCurrentForecastStep.TotalGas
            .ProdGas.Cumulative(TimeIndex) = .TotalGas.Cumulative(TimeIndex)
            .Water.Cumulative(TimeIndex) = .Water.Cumulative(TimeIndex - 1) + m_FlowInCurrentForecastStep.Water
            .ReservoirOrInPressure(TimeIndex - 1) = SourceReservoir.CalculatedHistory.ReservoirOrInPressure(TimeIndex - 1)
            .OutPressure(TimeIndex - 1) = EndReservoir.CalculatedHistory.ReservoirOrInPressure(TimeIndex - 1)

        End With
        m_FlowInCurrentForecastStep *= 0.0
    End Sub

    ''' <summary>
    ''' Unlike the historical version, this adds the accumulator to the value already at TimeIndex
    ''' rather than to the previous one. Pressures come from the reservoirs' results profiles at
    ''' TimeIndex−1, and the accumulator is then reset.
    ''' </summary>
    Protected Overrides Sub UpdateCumulatives_EntitySpecificPortion(TimeIndex As Integer)
        With ResultsProfile
            .Oil.Cumulative(TimeIndex) = .Oil.Cumulative(TimeIndex) + m_FlowInCurrentForecastStep.Oil
            .TotalGas.Cumulative(TimeIndex) = .TotalGas.Cumulative(TimeIndex) + m_FlowInCurrentForecastStep.TotalGas
            .ProdGas.Cumulative(TimeIndex) = .TotalGas.Cumulative(TimeIndex)
            .Water.Cumulative(TimeIndex) = .Water.Cumulative(TimeIndex) + m_FlowInCurrentForecastStep.Water
            .ReservoirOrInPressure(TimeIndex - 1) = SourceReservoir.ResultsProfile.ReservoirOrInPressure(TimeIndex - 1)
            .OutPressure(TimeIndex - 1) = EndReservoir.ResultsProfile.ReservoirOrInPressure(TimeIndex - 1)
        End With
        m_FlowInCurrentForecastStep *= 0.0
    End Sub

    ''' <summary>
    ''' The GUI treats the model's reservoirs container as this flow's parent.
    ''' </summary>
    Public ReadOnly Property parentEntity As IEntityWithMapGUI Implements IEntityWithGUI.parentEntity
        Get
            Return ParentModel.MyReservoirsContainer
        End Get
    End Property

    Private ReadOnly Property IEntityWithGUI_Name As String Implements IEntityWithGUI.Name
        Get
            Return Name
        End Get
    End Property

    Public ReadOnly Property TopCoordinate As Single
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property LeftCoordinate As Single
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Property RotationAngle As Single Implements IEntityWithGUI.RotationAngle
        Get
            Throw New NotImplementedException()
        End Get
        Set(value As Single)
            Throw New NotImplementedException()
        End Set
    End Property

    Public ReadOnly Property ToolTipForGUI As String Implements IEntityWithGUI.ToolTipForGUI
        Get
            ' An unset reservoir appears as blank text in the tooltip.
            Return $"Flow from {SourceReservoirName} to {EndReservoirName}"
        End Get
    End Property

    Public ReadOnly Property DetailsTextForGUI As String Implements IEntityWithGUI.DetailsTextForGUI
        Get
            Return ToolTipForGUI
        End Get
    End Property

    Public Sub updateBoundsFromGUI(newBounds As System.Drawing.RectangleF, newAngle As Single) Implements IEntityWithGUI.updateBoundsFromGUI
        Throw New NotImplementedException()
    End Sub

    Public ReadOnly Property ParentContainer As MapContainerLabel Implements IEntityWithGUI.ParentContainer
        Get
            ' A flow never belongs to a container group.
            Return Nothing
        End Get
    End Property

    Public Sub updateContainerFromGUI(newValue As MapContainerLabel) Implements IEntityWithGUI.updateContainerFromGUI
        Throw New NotImplementedException($"Inter-tank flow '{Name}' cannot be assigned to a container group.")
    End Sub
End Class
