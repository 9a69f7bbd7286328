' Models one reservoir tank of a model: it owns its well segments and the inter-tank flows that
' touch it, turns the forecast production model into oil, produced-gas and water fractions of one
' total fluid rate, and steps material-balance pressure through history. The nested set class
' groups reservoirs joined by valid flows, builds one history time grid for the group, and then
' steps flows and tanks together over that grid. TakeGroupOfConnectedReservoirs must run before
' CalculatePressuresDuringHistory, because it fills the group's reservoirs, flows and dates and
' sets up each member's calculated history. The rest handles copy and paste, deletion, database
' rows, map display and summed probability distributions.
Option Explicit On
Option Strict On

Partial Public Class Reservoir
    Inherits EntityInModelWithForecastProfile
    Implements IEntityWithGUI
    Implements IEntityWithPrimaryDiagram
    Implements IEntityWithProbabilityDistribution

    ''' <summary>
    ''' Holds one group of reservoirs linked by inter-tank flows that are valid for both end
    ''' material balances, plus the history dates the group is stepped over. Each member's
    ''' ConnectedReservoirs field points back at the group.
    ''' </summary>
    Friend Class SetOfConnectedReservoirs

        ''' <summary>
        ''' Members of this group. TakeGroupOfConnectedReservoirs fills it, and
        ''' CalculatePressuresDuringHistory iterates it at every step.
        ''' </summary>
        Friend Reservoirs As New HashSet(Of Reservoir)
        ''' <summary>
        ''' Every flow that has a member as its source, whether or not that flow is valid for
        ''' material balances. The stepping loops filter these by their forecast properties.
        ''' </summary>
        Friend Flows As New HashSet(Of InterTankFlow)
        ''' <summary>
        ''' Shared time grid for the group. It stays empty when no well history starts before the
        ''' forecast start. When it is filled, it starts at the earliest history date and always
        ''' ends with the forecast start date.
        ''' </summary>
        Friend HistoryDates As New List(Of Date)
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Adds a reservoir to this group and points the reservoir back at the group, so each
        ''' reservoir knows the single group it was put in.
        ''' </summary>
        Private Sub AddReservoir(ByVal ReservoirToAdd As Reservoir)

            Reservoirs.Add(ReservoirToAdd)
            ReservoirToAdd.ConnectedReservoirs = Me

        End Sub

        ''' <summary>
        ''' Breadth-first walk from FirstReservoir over valid flows in both directions. Each
        ''' reservoir reached is removed from FromHashSet, so repeated calls on the same pool split
        ''' it into groups that don't overlap. The method then collects the group's flows, builds
        ''' HistoryDates and prepares each member's calculated history.
        ''' </summary>
        Friend Sub TakeGroupOfConnectedReservoirs(ByVal FirstReservoir As Reservoir, ByVal FromHashSet As HashSet(Of Reservoir))

            Dim CurrentReservoir As Reservoir
            CurrentReservoir = FirstReservoir
            ' Removed from the pool before the walk starts, so a flow leading back to it finds it
            ' in this group and not in the pool.
            FromHashSet.Remove(CurrentReservoir)
            Dim ReservoirsToCheck As New HashSet(Of Reservoir)
            ReservoirsToCheck.Add(CurrentReservoir)
            ' Sets stop a reservoir from being queued twice even when several flows reach it, so
            ' the loop ends once the group is exhausted.
            While ReservoirsToCheck.Count > 0
                CurrentReservoir = ReservoirsToCheck.First
                ReservoirsToCheck.Remove(CurrentReservoir) 'only add once, so uses sets
                AddReservoir(CurrentReservoir)
                ' Flows ending here lead upstream to their source reservoir. Only flows valid with
                ' both material balances count as connections.
                For Each Flow In CurrentReservoir.InterTankFlowsWithMeAsEnd
                    If Flow.ForecastProperties.IsValidWithSourceAndEndMaterialBalances Then
                        Dim AnotherReservoir = Flow.SourceReservoir
                        ' A neighbour still in the pool joins the queue. One already queued or
                        ' already in this group is skipped.
                        If FromHashSet.Contains(AnotherReservoir) Then
                            'a new reservoir to be considered
                            ReservoirsToCheck.Add(AnotherReservoir)
                            FromHashSet.Remove(AnotherReservoir)
                        ElseIf Not (ReservoirsToCheck.Contains(AnotherReservoir) Or Reservoirs.Contains(AnotherReservoir)) Then
                            ' A neighbour that is in none of the pool, the queue or this group has
                            ' already been placed in another group. That means the pool or the
                            ' flow links are inconsistent, so the calculation stops.
                            Throw New ApplicationException("Error in calculation logic - Reservoir '" & AnotherReservoir.Name & "' is connected to Reservoir '" & CurrentReservoir.Name & "', but is not in the sets of connected Reservoirs, nor in the set of Reservoirs to be checked .Please contact the FUTURES support team - tel +44 20 0000 0000 or email future@support.example. ")
                        End If
                    End If
                Next
                ' Same test for flows leaving this reservoir, which lead downstream to their end
                ' reservoir.
                For Each Flow In CurrentReservoir.InterTankFlowsWithMeAsSource
                    If Flow.ForecastProperties.IsValidWithSourceAndEndMaterialBalances Then
                        Dim AnotherReservoir = Flow.EndReservoir
                        If FromHashSet.Contains(AnotherReservoir) Then
                            'a new reservoir to be considered
                            ReservoirsToCheck.Add(AnotherReservoir)
                            FromHashSet.Remove(AnotherReservoir)
                        ElseIf Not (ReservoirsToCheck.Contains(AnotherReservoir) Or Reservoirs.Contains(AnotherReservoir)) Then
                            Throw New ApplicationException("Error in calculation logic - Reservoir '" & AnotherReservoir.Name & "' is connected to Reservoir '" & CurrentReservoir.Name & "', but is not in the sets of connected Reservoirs, nor in the set of Reservoirs to be checked .Please contact the FUTURES support team - tel +44 20 0000 0000 or email future@support.example. ")
                        End If
                    End If
                Next
            End While

            ' Every member is assumed to share the parent model's start date. The first member's
            ' model supplies it.
            Dim ForecastStartDate As Date = Reservoirs.First.ParentModel.StartDate 'this is checked and the same across the reservoirs
            ' Starts at the forecast start and is moved earlier to the first historical date of
            ' any well, in any member, whose history exists at run start.
            Dim CommonHistoryStartDate = ForecastStartDate
            For Each CurrentReservoir In Reservoirs
                For Each WellSegment In CurrentReservoir.WellSegments
                    If WellSegment.HistoricalProductionExistsAtRunStart Then
                        With WellSegment.HistoricalProductionProfile
                            If .Dates(0) < CommonHistoryStartDate Then
                                CommonHistoryStartDate = .Dates(0)
                            End If
                        End With
                    End If
                Next
                ' Collects flows from the source side only. A flow between two members is
                ' therefore gathered once, through its source reservoir.
                For Each Flow In CurrentReservoir.InterTankFlowsWithMeAsSource
                    Me.Flows.Add(Flow)
                Next
            Next
            ' History stepping is set up only when some well history starts before the forecast.
            ' Otherwise HistoryDates stays empty and the history step loop does nothing.
            If CommonHistoryStartDate < ForecastStartDate Then
                Dim StepEndDate As Date
                StepEndDate = CommonHistoryStartDate
                ' The time grid takes its step from the model's first time-step specification.
                ' Day-based steps use PrimaryStepLength. Any other unit falls back to whole
                ' calendar months, whatever the primary length.
                Dim FirstStepSpecification As SetOfTimeStepsSpecifications.TimeStepsSpecification = Reservoirs.First.ParentModel.TimeSteps.Specifications.First
                Dim StepIsInDays As Boolean
                Dim StepLength As Double
                If FirstStepSpecification.StepLengthUnit = DateInterval.Day Then
                    StepIsInDays = True
                    StepLength = FirstStepSpecification.PrimaryStepLength
                Else
                    StepIsInDays = False
                End If
                ' Adds dates until one reaches or passes the forecast start, then adds the
                ' forecast start itself and exits. Example with 30-day steps and history starting
                ' 70 days early: dates at -70, -40 and -10 days, then +20 is not before the start,
                ' so 0 is added. The last step is only 10 days long.
                Do
                    If StepEndDate < ForecastStartDate Then
                        HistoryDates.Add(StepEndDate)
                    Else
                        HistoryDates.Add(ForecastStartDate)
                        Exit Do
                    End If
                    If StepIsInDays Then
                        StepEndDate = StepEndDate.AddDays(StepLength)
                    Else
                        ' AddMonths keeps the day of month where it can and clamps it to the
                        ' month's last day otherwise.
                        StepEndDate = StepEndDate.AddMonths(1)
                    End If
                Loop While True

                ' Every member gets its calculated-history arrays sized to the shared grid, even
                ' members whose own wells have no history.
                For Each Reservoir In Reservoirs
                    Reservoir.SetupCalculatedHistory(HistoryDates)
                Next
                ' Only flows that start from initial equilibrium carry a calculated history. The
                ' stepping loops apply the same filter.
                For Each Flow In Flows
                    If Flow.ForecastProperties.StartFromInitialEquilibrium Then
                        Flow.SetupCalculatedHistory(HistoryDates)
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Steps the group across consecutive pairs of HistoryDates. At each step, valid
        ''' equilibrium flows are computed, then applied to the tanks, then each reservoir's
        ''' material-balance pressure is updated, then the flow historicals are recorded. At the
        ''' end, the flows' final history cumulatives are seeded into the forecast results.
        ''' </summary>
        Friend Sub CalculatePressuresDuringHistory()

            ' Nothing to do when no history precedes the forecast. Once history exists the grid
            ' holds at least two dates, so the loop runs at least once.
            If HistoryDates.Count = 0 Then
                Exit Sub
            End If
            Dim LastIndex As Integer = HistoryDates.Count - 1
            For TimeCount = 1 To LastIndex
                Dim StepTime As TimeSpan
                ' Step length is the gap between neighbouring grid dates, so the shorter final
                ' step is honoured. In the 30-day example the last step is 10 days.
                StepTime = HistoryDates(TimeCount) - HistoryDates(TimeCount - 1)
                Dim StepInDays As Double = StepTime.TotalDays
                ' All flows are computed before any of them is applied to its tanks, so every rate
                ' in a step is worked out from the tank state left by the previous step.
                For Each Flow In Flows
                    If Flow.ForecastProperties.StartFromInitialEquilibrium Then
                        Flow.CalculateFlowInCurrentStep(StepInDays)
                    End If
                Next
                For Each Flow In Flows
                    If Flow.ForecastProperties.StartFromInitialEquilibrium Then
                        Flow.UpdateTanksWithFlow()
                    End If
                Next
                ' Reservoirs update after the flows have changed their tanks. The step index is
                ' passed so each one reads and writes the same column of its calculated history.
                For Each Reservoir In Reservoirs
                    Reservoir.CalculateMaterialBalancePressureDuringHistory(TimeCount)
                Next
                For Each Flow In Flows
                    ' Recording needs both conditions. A flow valid only for equilibrium, or only
                    ' for material balances, has no historicals to update.
                    If Flow.ForecastProperties.IsValidWithSourceAndEndMaterialBalances And Flow.ForecastProperties.StartFromInitialEquilibrium Then
                        Flow.UpdateCalculatedHistoricals(TimeCount)
                    End If
                Next
            Next
            ' Copies each flow's cumulatives at the last history index into index 0 of its
            ' results. The forecast therefore continues from the volumes already moved during
            ' history and does not restart at zero.
            For Each Flow In Flows
                If Flow.ForecastProperties.IsValidWithSourceAndEndMaterialBalances And Flow.ForecastProperties.StartFromInitialEquilibrium Then
                    With Flow
                        .ResultsProfile.Oil.Cumulative(0) = .CalculatedHistory.Oil.Cumulative(LastIndex)
                        .ResultsProfile.TotalGas.Cumulative(0) = .CalculatedHistory.TotalGas.Cumulative(LastIndex)
                        .ResultsProfile.ProdGas.Cumulative(0) = .CalculatedHistory.ProdGas.Cumulative(LastIndex)
                        .ResultsProfile.Water.Cumulative(0) = .CalculatedHistory.Water.Cumulative(LastIndex)
                    End With
                End If
            Next
        End Sub
    End Class

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Creates a named reservoir inside a model and gives it its own pictogram model, whose change
    ''' events are handled further down.
    ''' </summary>
    Public Sub New(ParentRun As Model, NameOfReservoir As String)
        MyBase.New(ParentRun, NameOfReservoir)
        m_PictogramProps = New PictogramModel(Me)
    End Sub

    Public UptimeRefersToGasNotOil As Boolean
    Private m_WarningAboutNegativeTableRatesAlreadyGiven As Boolean

    ''' <summary>
    ''' Sums the well-count contributions of wells that are not Disabled in the active scenario. It
    ''' gives 0 when no scenario is active or the reservoir has no wells.
    ''' </summary>
    Public ReadOnly Property ActiveWellCountForMapDisplay As Double
        Get
            Dim Result As Double
            Dim Contribution As Double
            If ParentModel.ActiveScenario IsNot Nothing Then
                For Each WellSegment In WellSegments
                    Dim Props As WellProperties = DirectCast(WellSegment.EntityInActiveScenario, WellProperties)
                    Contribution = Props.WellCountContribution
                    If Props.Status <> NodeStates.Disabled Then
                        Result += Contribution
                    End If
                Next
            End If
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Like the active count but ignores well status. It skips wells that have no entity in the
    ''' active scenario, so it is never below the active count for the same wells.
    ''' </summary>
    Public ReadOnly Property TotalWellCountForMapDisplay As Double
        Get
            Dim Result As Double
            Dim Contribution As Double
            If ParentModel.ActiveScenario IsNot Nothing Then
                For Each WellSegment In WellSegments
                    If WellSegment.EntityInActiveScenario IsNot Nothing Then
                        Contribution = DirectCast(WellSegment.EntityInActiveScenario, WellProperties).WellCountContribution
                        Result += Contribution
                    End If
                Next
            End If
            Return Result
        End Get
    End Property

#Region "Two properties, Potential and Forecast, which determine the behaviour of a Reservoir at a given time"


    ''' <summary>
    ''' Total fluid rate set by UpdatePotential. Multiply by OFR, PGFR or WFR to get a single
    ''' phase's rate.
    ''' </summary>
    Friend Property FluidProductionRateInForecast As Double

    ''' <summary>
    ''' Produced-gas share of FluidProductionRateInForecast. It keeps the value from the last
    ''' UpdatePotential call that reached an assignment.
    ''' </summary>
    Friend ReadOnly Property PGFR As Double
        Get
            Return m_PGFR
        End Get
    End Property

    Friend ReadOnly Property OFR As Double
        Get
            Return m_OFR
        End Get
    End Property
    Friend ReadOnly Property WFR As Double
        Get
            Return m_WFR
        End Get
    End Property

    Private m_HCField As HCField
    ''' <summary>
    ''' The group this reservoir was put in by SetOfConnectedReservoirs.AddReservoir.
    ''' </summary>
    Private ConnectedReservoirs As SetOfConnectedReservoirs

    Protected Overrides ReadOnly Property IsAssignableToReportingGroup As Boolean
        Get
            Return True
        End Get
    End Property

    Private m_WellSegments As New List(Of Well)


    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            Return Me.ParentModel.Reservoirs
        End Get
    End Property


    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return New ReservoirProperties(ParentScenario, Me)
    End Function

    Public Overrides Sub PasteToEntity(Destination As EntityInModel, CutOrCopy As CutCopyStates, Parent_Edit As UserEdit, Optional IncludeSubEntities As Boolean = True)
        PasteToModel(Destination.ParentModel, CutOrCopy, Parent_Edit, IncludeSubEntities)
    End Sub

    ''' <summary>
    ''' Copies this reservoir into Destination, reusing a same-named reservoir when overwrite mode
    ''' is on. It carries over the field link, the settings and, within the same model, the well
    ''' segments. A cut pasted back into its own model does nothing. Any other cut deletes the
    ''' source afterwards.
    ''' </summary>
    Public Overrides Sub PasteToModel(Destination As Core.Model, CutOrCopy As CutCopyStates, Parent_Edit As UserEdit, Optional IncludeSubEntities As Boolean = True)
        If Destination Is Nothing Then Destination = Me.ParentModel
        If Not ((CutOrCopy = CutCopyStates.ftCut) And (Me.ParentModel Is Destination)) Then
            'copying to/from this model
            If Not Me.ParentModel.ScenarioNamesMatch(Destination) Then
                ' Scenario entities are matched by scenario name between models, so pasting
                ' between runs whose scenario names differ is refused with error 7000.
                Err.Raise(7000, " Reservoir.Paste", "Unable to paste. When cut/copy and pasting from multi-scenario runs, the source and destination run must have matching scenario names.")
            End If
            Dim NewReservoir As Reservoir
            Dim NewName As String = "" 'by default use existing name, may be overridden if copying and same name exists
            Dim ReservoirIsNew As Boolean
            'If a reservoir already exists with same name, use it if in overwrite mode
            If NewName = "" Then NewName = Name
            'dealing with Reservoir itself
            Dim ExistingReservoirWithSameName As Reservoir = Destination.ReservoirFoundFromName(NewName, False)
            If ExistingReservoirWithSameName Is Nothing Then
                ReservoirIsNew = True
            Else 'already exists same Name
                ' A name clash is resolved by the application-wide overwrite/copy setting.
                ' Overwrite reuses the existing reservoir, and copy creates a new one.
                If FUTUREApplication.Instance.OverwriteOrCreateCopyStatus = OverwriteOrCreateCopyStates.Overwrite Then
                    ReservoirIsNew = False
                Else 'CreatCopy
                    ReservoirIsNew = True
                End If
            End If
            If Not ReservoirIsNew Then
                NewReservoir = ExistingReservoirWithSameName
                Dim Edit_NewDuplicate As New UserEdit(NewReservoir, Parent_Edit)
            Else 'creating a new Reservoir, or overwriting/updating through CutCopyStates.ftCut pastes 
                'check name
                Destination.NameCheck(NewName, Nothing, True)
                NewReservoir = New Reservoir(Destination, NewName)
                Dim newReservoirEdit As New FUTURES.Core.UserEdit(NewReservoir, Parent_Edit) With {.NewlyCreatedEntityFlag = True}
            End If
            'Get HCField
            If Me.HCField IsNot Nothing Then
                ' Within one model the same field object is shared. Across models the field is
                ' looked up by name in the destination and copied there first if absent, so the
                ' reservoir never points at a field from another model.
                If Me.ParentModel Is Destination Then
                    NewReservoir.HCField = Me.HCField
                Else
                    If Destination.HCFieldFoundFromName(Me.HCField.Name, False) Is Nothing Then
                        'copy from source into destination ensuring no overwrite
                        Me.HCField.PasteToModel(Destination, CutCopyStates.ftCopy, Parent_Edit, False)
                    End If
                    NewReservoir.HCField = Destination.HCFieldFoundFromName(Me.HCField.Name, False)
                End If
            End If
            'Copy settings of the Reservoir (includes related Containers, tags, Attachments)
            Me.CopySettingsTo(NewReservoir)

            'deal with Well segments
            If IncludeSubEntities AndAlso Me.ParentModel Is Destination Then
                For Each WellSegment In Me.WellSegments
                    Dim NewWellSegment As Well
                    Dim ParentNode As Node = WellSegment.ParentNode
                    Dim NewWellSegmentName = WellSegment.Name
                    ' Each copied segment's name goes through the model's name check before the
                    ' well is created, because the copy lives beside its original in the same
                    ' model.
                    Me.ParentModel.NameCheck(NewWellSegmentName, Nothing, True)
                    NewWellSegment = New Well(ParentNode, NewReservoir, NewWellSegmentName)
                    Dim newWellSegmentEdit As New FUTURES.Core.UserEdit(NewWellSegment, Parent_Edit) With {.NewlyCreatedEntityFlag = True}
                    'existing Node - incorporate in segment
                    'copy settings of the segment. Settings linked with Flow paths  (export schedule description tags/attachments) only valid for segments and outlets
                    WellSegment.CopySettingsAndRelatedEntitiesTo(NewWellSegment)

                Next
            End If

            ' The cut source is deleted only after the copy exists. Deletion also removes the
            ' source's wells, as Delete_EntitySpecific shows.
            If CutOrCopy = CutCopyStates.ftCut Then
                'delete this
                Me.Delete(Nothing)
            End If
        End If
    End Sub

    Public Overrides Property Name As String
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            ' Names are stored trimmed, so " North " and "North" end up the same name.
            value = Trim(value)
            MyBase.Name = value
        End Set
    End Property

    Private m_InterTankFlowsWithMeAsSource As New HashSet(Of InterTankFlow)
    Public ReadOnly Property InterTankFlowsWithMeAsSource As HashSet(Of InterTankFlow)
        Get
            Return m_InterTankFlowsWithMeAsSource
        End Get
    End Property
    Private m_InterTankFlowsWithMeAsEnd As New HashSet(Of InterTankFlow)
    Public ReadOnly Property InterTankFlowsWithMeAsEnd As HashSet(Of InterTankFlow)
        Get
            Return m_InterTankFlowsWithMeAsEnd
        End Get
    End Property

    Public ReadOnly Property WellSegments As List(Of Well)
        Get
            Return m_WellSegments
        End Get
    End Property

    Private m_ActiveWellSegment As Well

    Public Property ActiveWellSegment As Well
        Get
            Return m_ActiveWellSegment
        End Get
        Set(value As Well)
            m_ActiveWellSegment = value
        End Set
    End Property
    ''' <summary>
    ''' Initialises the base entity first, then every per-scenario properties object of this
    ''' reservoir.
    ''' </summary>
    Public Overrides Sub Initialise()
        MyBase.Initialise()
        For Each Props As ReservoirProperties In ScenarioEntities
            Props.Initialise()
        Next
    End Sub


    ''' <summary>
    ''' Advances this reservoir's material balance by one history step, and only when the balance is
    ''' used for reservoir pressure. In-place volumes are reduced by the step's net production from
    ''' the historical profile, then the balance recomputes pressure. The balance object is changed
    ''' in place, so calls must come in increasing step order starting at 1.
    ''' </summary>
    Friend Sub CalculateMaterialBalancePressureDuringHistory(ByVal HistoryStepIndex As Integer)
        Dim MatBal As MatBal = ForecastProperties.MaterialBalance
        If MatBal.UseForReservoirPressure Then
            ' Index 0 is seeded from the input pressure on the first step only. Later steps build
            ' on the previous result.
            If HistoryStepIndex = 1 Then
                'initialise pressure during history with input
                CalculatedHistory.ReservoirOrInPressure(0) = MatBal.Pressure
                ' OutPressure stores pressure divided by the Z factor at that pressure.
                CalculatedHistory.OutPressure(0) = (MatBal.Pressure / MatBal.Zfact(MatBal.Pressure))
            End If
            If Not HistoricalProductionProfile.NoDataFound Then
                'adjust historical pressure using available historical rate info
                'calculations are done using a step starting at the previously calculated value
                With CalculatedHistory
                    ' Grid dates are turned to OLE automation numbers because the historical
                    ' cumulative functions take time in that form.
                    Dim Year As Double = Me.CalculatedHistory.Dates(HistoryStepIndex).ToOADate
                    Dim PreviousYear As Double = Me.CalculatedHistory.Dates(HistoryStepIndex - 1).ToOADate

                    ' Indices 0 to 20 of the rate/cumulative arrays are filled by interpolating
                    ' the historical cumulative functions at this step's date, together with
                    ' cumulative operating days.
                    For J As Integer = 0 To 20
                        .RateAndCumulativeArrays(J).Cumulative(HistoryStepIndex) = HistoricalProductionProfile.CumulativesAsXYfnsOfTime(J).f(Year, True, True, Double.NaN)
                    Next
                    .CumulativeOperatingDays(HistoryStepIndex) = HistoricalProductionProfile.CumulativesAsXYfnsOfTime.OperatingDays.f(Year, True, True, Double.NaN)

                    With CalculatedHistory
                        'now adjust matbal balances
                        MatBal.OIP = MatBal.OIP - (.Oil.Cumulative(HistoryStepIndex) - .Oil.Cumulative(HistoryStepIndex - 1))
                        ' Gas and water use net withdrawal, production minus injection, so a step
                        ' with more injection than production raises GIP or WIP.
                        MatBal.GIP = MatBal.GIP - ((.ProdGas.Cumulative(HistoryStepIndex) - .ProdGas.Cumulative(HistoryStepIndex - 1)) - (.InjectionGas.Cumulative(HistoryStepIndex) - .InjectionGas.Cumulative(HistoryStepIndex - 1)))
                        MatBal.WIP = MatBal.WIP - ((.Water.Cumulative(HistoryStepIndex) - .Water.Cumulative(HistoryStepIndex - 1)) - (.InjectionWater.Cumulative(HistoryStepIndex) - .InjectionWater.Cumulative(HistoryStepIndex - 1)))
                    End With
                End With
            End If
            Dim Pressure = MatBal.Pressure
            'now calculate the pressure for the step (WFR is update using zero or outside aquifer for current tank)
            MatBal.Update()
            'use result for pressure of next step
            CalculatedHistory.ReservoirOrInPressure(HistoryStepIndex) = MatBal.Pressure
            CalculatedHistory.OutPressure(HistoryStepIndex) = (MatBal.Pressure / MatBal.Zfact(MatBal.Pressure))
        End If
    End Sub

    Private m_OFR As Double
    Private m_PGFR As Double
    Private m_WFR As Double
    ''' <summary>
    ''' Sets the total forecast fluid rate and its oil, produced-gas and water fractions from the
    ''' forecast production model. Each model type derives them differently. The table rate is
    ''' zeroed first and is set again only by a table look-up that succeeds.
    ''' </summary>
    Friend Sub UpdatePotential()
        Try
            'normally a simple potential update - however may also include cross-terms from water injection/water utilisation penalties etc
            'which are calculated separately
            Dim ForecastAtCurrentTime = Me.ForecastProperties
            With ForecastAtCurrentTime.ProductionModel
                .Table.FluidProductionRate = 0.0
                If .ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                    With .GasDeclineModel
                        'total rate is target hydrocarbon rate
                        Dim Denominator As Double = .Cgr + .Wgr + 1
                        'even if target component is zero, other cgr and wgr targets may be positive and should be honoured
                        m_OFR = .Cgr / Denominator
                        m_WFR = .Wgr / Denominator
                        m_PGFR = 1.0 - OFR - WFR
                        'may still obey rate specified in model
                        'In the case of an inactive Reservoir, this still allows production from inflow. So set rate, and check later
                        'if inflow exists
                        Me.FluidProductionRateInForecast = .HydrocarbonRate / Me.PGFR
                    End With
                ' Decline model: fluid rate is liquid plus gas, and water is whatever fraction
                ' remains. Example: liquid 100, oil 60, gas 300 give fluid 400, OFR 0.15, PGFR
                ' 0.75 and WFR 0.10.
                ElseIf .ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then
                    Dim Qliq As Double
                    Dim Qoil As Double
                    With .OilWaterDeclineModel
                        'Wells use a different routine to adjust for THP, so no adjustments needed here
                        Qliq = .LiquidRate
                        If .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                            Qoil = Qliq * .CutModel.HydrocarbonCut
                        Else
                            Qoil = .RateModel.HydrocarbonRate
                        End If
                    End With
                    Dim Qgas As Double
                    ' Gas comes from its own decline, from FGLR on liquid plus solution GOR on
                    ' oil, or from GOR on oil. An option outside these three leaves gas at 0.
                    Select Case .GasOptionWithDecline
                        Case ProductionModel.GasOptionsWithDecline.DeclineModel
                            Qgas = .GasDeclineModel.HydrocarbonRate
                        Case ProductionModel.GasOptionsWithDecline.FglrTrend
                            Qgas = .FGLRmodel.FGLR * Qliq + ForecastAtCurrentTime.MaterialBalance.CurrentSolutionGOR * Qoil
                        Case ProductionModel.GasOptionsWithDecline.GorTrend
                            Qgas = Qoil * .OilWaterDeclineModel.Gor
                    End Select
                    Me.FluidProductionRateInForecast = Qliq + Qgas
                    m_OFR = Qoil / Me.FluidProductionRateInForecast
                    m_PGFR = Qgas / Me.FluidProductionRateInForecast
                    m_WFR = 1.0 - OFR - PGFR
                ElseIf .ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                    ' With no table data, or the index variable at or past its upper bound, wells
                    ' that take this reservoir's table rates as primary control are abandoned. The
                    ' sub then exits, leaving the table rate at 0 and the fractions unchanged.
                    If .Table.NoDataAvailable OrElse .Table.ValueOfIndexVariable >= .Table.IndexVariableUpperBound Then
                        'No rates are set, so any wells within this Reservoir that are set to obey rates throughout should be stopped
                        For Each Node In WellSegments
                            'Need here to check if primary control variable is not a rate. If it is not a rate, that is, if it is an injection control (THP/BHP), then no need to abandon it 
                            If Node.ForecastProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Reservoir AndAlso
                                Node.ForecastProperties.PrimaryControlIsProdModelRates Then Node.Abandon("Uses production table of " &
                              "parent reservoir and the end of the table has been reached.")
                        Next
                        'No need to reset all wells to obey parent reservoir rates because it is done explicitly in the material balance calculation
                        Exit Sub
                    End If
                    'calculate OFR and associated WFR and GFR
                    Dim dOil_dx = .Table.dOil_dx()
                    Dim dTotalGas_dx = .Table.dTotalGas_dx()
                    Dim dProdGas_dx = .Table.dProdGas_dx()
                    Dim dWater_dx = .Table.dWater_dx()
                    Dim dOpDays_dx = .Table.dOpDays_dx()
                    ' Denominator sums the absolute derivatives of oil, produced gas and water
                    ' with respect to the index variable. Total gas is left out and only feeds
                    ' TableTGLR.
                    Dim LiqRateAsEquivOil = Math.Abs(dOil_dx) + Math.Abs(dProdGas_dx) + Math.Abs(dWater_dx) 'Nb compression means gas production comes out with a zero value in the table, thus all gas is at GLR null. Thus the use of ProdGas as denominator
                    If LiqRateAsEquivOil = 0.0 Then
                        Throw New ApplicationException(Name & " - Table look up calculations give zero oil, gas, water flow rates. Please check the Table data") 'may cause a problem that needs solving if it happens
                    End If
                    Dim ErrorMade As Boolean
                    ' Negative derivatives are clamped to 0 only after the denominator is formed.
                    ' They are reported by one warning per reservoir object, because the flag is
                    ' never cleared here.
                    If dOil_dx < 0 Then
                        ErrorMade = True
                        dOil_dx = 0
                    End If
                    If dTotalGas_dx < 0 Then
                        ErrorMade = True
                        dTotalGas_dx = 0
                    End If
                    If dProdGas_dx < 0 Then
                        ErrorMade = True
                        dProdGas_dx = 0
                    End If
                    If dWater_dx < 0 Then
                        ErrorMade = True
                        dWater_dx = 0
                    End If
                    If ErrorMade And m_WarningAboutNegativeTableRatesAlreadyGiven = False Then
                        Dim NewLogItem = New LogEntry With {.AboutEntity = Me,
                            .EntryType = LogEntryTypes.Calculation_Warning,
                            .TextOfEntry = "Encountered negative rates in its Table look-up calculations. Please check the Table data"}
                        NewLogItem.WriteAndClear()
                        m_WarningAboutNegativeTableRatesAlreadyGiven = True
                    End If
                    ' Operating days must grow with the index variable, because the fluid rate
                    ' divides by their derivative.
                    If dOpDays_dx <= 0 Then
                        Throw New ApplicationException(Name & " - Table look up calculations give non-positive rates for the look-up variable. Please check the Table data") 'may cause a problem that needs solving if it happens
                    End If
                    If LiqRateAsEquivOil <> 0 Then
                        ' Example: oil 2, produced gas 6 and water 2 give a denominator of 10, so
                        ' OFR 0.2, PGFR 0.6 and WFR 0.2.
                        m_OFR = dOil_dx / LiqRateAsEquivOil
                        m_PGFR = dProdGas_dx / LiqRateAsEquivOil
                        m_WFR = dWater_dx / LiqRateAsEquivOil
                    Else
                        m_OFR = 1.0
                        m_PGFR = 0.0
                        m_WFR = 0.0
                    End If
                    ' TableTGLR is total gas per liquid. It is set only when total gas exceeds
                    ' produced gas and liquid is positive, and is 0 otherwise.
                    If dTotalGas_dx > dProdGas_dx And dWater_dx + dOil_dx > 0 Then
                        .Table.TableTGLR = dTotalGas_dx / (dWater_dx + dOil_dx) 'only used for year-on-year comparison of model and actual
                    Else
                        .Table.TableTGLR = 0.0
                    End If
                    ' Fluid rate per operating day. In the example, with operating days at 0.5 per
                    ' unit of the index variable, the rate is 10 / 0.5 = 20.
                    .Table.FluidProductionRate = LiqRateAsEquivOil / dOpDays_dx
                    Me.FluidProductionRateInForecast = .Table.FluidProductionRate
                End If
            End With

        Catch ex As Exception
            ' Wraps any failure with this reservoir's name and keeps the original exception as the
            ' inner one.
            Throw New ApplicationException("Error in UpdateWellPotential for well '" & Name & "'", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A reservoir goes with its wells (as the GUI's delete prompt, a field's deletion and a cut reservoir's paste expect).
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
        ' Iterates over a snapshot, so the loop stays valid if deleting a well removes it from
        ' WellSegments. The wells are deleted under this reservoir's deletion edit.
        For Each WellSegment In WellSegments.ToArray
            WellSegment.Delete(m_UserEditSpecificallyForDeletingThisEntity)
        Next
        MyBase.Delete_EntitySpecific()
    End Sub

    ''' <summary>
    ''' After the base cumulatives, the production model's index variables advance by a factor of
    ''' 1.0. The forecast pressure is then stored at the previous time index.
    ''' </summary>
    Protected Overrides Sub UpdateCumulatives_EntitySpecificPortion(ByVal TimeIndex As Integer)
        MyBase.UpdateCumulatives_EntitySpecificPortion(TimeIndex)
        Me.ForecastProperties.ProductionModel.UpdateIndexVariables(TimeIndex, 1.0)
        Dim Pressure = Me.ForecastProperties.Pressure
        Me.ResultsProfile.ReservoirOrInPressure(TimeIndex - 1) = Pressure
        ' OutPressure is written only for pressures above 1, so the Z factor is not evaluated at
        ' zero or very low pressure. At or below 1 that slot is left as it was.
        If Pressure > 1 Then Me.ResultsProfile.OutPressure(TimeIndex - 1) = (Pressure / Me.ForecastProperties.MaterialBalance.Zfact(Pressure))
    End Sub

#End Region
    ''' <summary>
    ''' Reads one GUIReservoirs row. The field is found by name among fields already in the parent
    ''' model, so an unknown or empty name leaves the reservoir with no field.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)
        Name = Utilities.RemoveDBNullsFromString(RS.Fields("Reservoir").Value, "")
        Id = Utilities.RemoveDBNullsFromIdString(RS.Fields("Id").Value)
        Me.HCField = ParentModel.HCFieldFoundFromName(Utilities.RemoveDBNullsFromString(RS.Fields("HCField").Value, ""), False)
        PictogramProps.ReadPictogramPropertiesFromRecordSet(RS)
    End Sub

    ''' <summary>
    ''' Every well segment is added with the default weight of an ItemWeightPair.
    ''' </summary>
    Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
        Dim Result As New WeightedSet(Of Node)
        For Each ReservoirSegment In WellSegments
            Result.Add(New ItemWeightPair(Of Node)(ReservoirSegment))
        Next
        Return Result
    End Function

    Friend Overrides ReadOnly Property UsesSumOfWellsForProfiles As Boolean
        Get
            Return False
        End Get
    End Property

#Region "Access to database"

    ''' <summary>
    ''' Column layout of GUIReservoirs: run, reservoir name, id and field name, followed by the
    ''' pictogram columns. WritePropertiesToSqlInsertion fills these by name.
    ''' </summary>
    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
        Dim SqlInsertion As New SqlInsertion(Database)
        With SqlInsertion
            .TableName = "GUIReservoirs"
            With SqlInsertion
                .AddField("Run", Nothing, FutureDataType.ftString)
                .AddField("Reservoir", Nothing, FutureDataType.ftString)
                .AddField("Id", Nothing, FutureDataType.ftString)
                .AddField("HCField", Nothing, FutureDataType.ftString)
                'other pictogram fields are added like this in the sub:
                PictogramModel.AddPictogramPropertiesToSQLInsertion(SqlInsertion, False)
            End With
        End With
        Return SqlInsertion
    End Function

    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        With SharedSqlInsertion
            .ChangeValue("Reservoir", Name)
            .ChangeValue("Id", Id)
            ' A reservoir with no field is written with an empty field name, which reads back as
            ' no field.
            If Me.HCField IsNot Nothing Then
                .ChangeValue("HCField", Me.HCField.Name)
            Else
                .ChangeValue("HCField", "")
            End If
            'other pictogram fields are added like this in the sub:
            PictogramProps.WritePictogramPropertiesToSqlInsertion(SharedSqlInsertion)
        End With
    End Sub

#End Region


    ''' <summary>
    ''' Changing the field flags both the old and the new field for a refresh of historical profiles
    ''' and weighted node lists. Assigning the same field again does nothing.
    ''' </summary>
    Public Property HCField As HCField
        Get
            Return m_HCField
        End Get
        Set(value As HCField)
            If Not m_HCField Is value Then
                If m_HCField IsNot Nothing Then
                    m_HCField.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                End If
                If value IsNot Nothing Then
                    value.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                End If
                m_HCField = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Returns a new list each time, so callers can change it without touching WellSegments.
    ''' </summary>
    Public Overrides ReadOnly Property SubEntities As System.Collections.Generic.List(Of EntityInModel)
        Get
            Return New List(Of EntityInModel)(WellSegments)
        End Get
    End Property


    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "Reservoir"
    End Function

    Friend Overrides Function DatabaseTableName() As String
        Return "GUIReservoirs"
    End Function

#Region "Historical production"
    ''' <summary>
    ''' Besides the base refresh, the reservoir's field is flagged as well, because the field's
    ''' historical profile depends on this reservoir.
    ''' </summary>
    Protected Overrides Sub RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()
        MyBase.RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()
        If Me.HCField IsNot Nothing Then
            Me.HCField.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
        End If
    End Sub

    Public ReadOnly Property HistoricalProductionExistsAtRunStart As Boolean
        Get
            ' True when historical data begins on or before the model's start date.
            Return Me.DateOfFirstHistoricals <= Me.ParentModel.StartDate
            'could go one step further and check if historical data covers at least 80% of the time between
            'Entity.StartDate and Entity.ParentModel.StartDate
        End Get
    End Property

#End Region

#Region "GUI Related - pictogram props, and interfaces"

    ''' <summary>
    ''' Cached on first use from the properties for the model's first scenario. Nothing shown here
    ''' resets the cache.
    ''' </summary>
    Public ReadOnly Property ForecastProperties As ReservoirProperties
        Get
            If m_ForecastProperties Is Nothing Then
                m_ForecastProperties = DirectCast(Me(Me.ParentModel.Scenarios.Item(0)), ReservoirProperties)
            End If
            Return m_ForecastProperties
        End Get
    End Property
    Private m_ForecastProperties As ReservoirProperties

    Private ReadOnly Property LeftCoordinate As Single
        Get
            Return PictogramProps.PictureBoxLeft
        End Get
    End Property

    Private ReadOnly Property TopCoordinate As Single
        Get
            Return PictogramProps.PictureBoxTop
        End Get
    End Property

    Public Property RotationAngle As Single Implements IEntityWithGUI.RotationAngle
        Get
            Return PictogramProps.RotationAngle
        End Get
        Set(value As Single)
            PictogramProps.RotationAngle = value
        End Set
    End Property

    Public ReadOnly Property parentEntity As IEntityWithMapGUI Implements IEntityWithGUI.parentEntity
        Get
            Return Me.ParentModel.MyReservoirsContainer
        End Get
    End Property

    Private ReadOnly Property NameForGUI As String Implements IEntityWithGUI.Name
        Get
            Return Name
        End Get
    End Property

    ''' <summary>
    ''' Lists wells by joining each well's string form with commas after the name. With no wells it
    ''' is just the name.
    ''' </summary>
    Public ReadOnly Property ToolTipForGUI As String Implements IEntityWithGUI.ToolTipForGUI
        Get
            If WellSegments Is Nothing Then Return ""
            If WellSegments.Count > 0 Then
                Return Name & System.Environment.NewLine & "Wells: " & String.Join(",", WellSegments)
            Else
                Return Name
            End If
        End Get
    End Property

    Public ReadOnly Property DetailsTextForGUI As String Implements IEntityWithGUI.DetailsTextForGUI
        Get
            Return Me.ToolTipForGUI
        End Get
    End Property

    ''' <summary>
    ''' Only the left and top of the new bounds are stored. Size and angle from the GUI are ignored
    ''' here.
    ''' </summary>
    Public Sub updateBoundsFromGUI(newBounds As System.Drawing.RectangleF, newAngle As Single) Implements IEntityWithGUI.updateBoundsFromGUI
        PictogramProps.UpdateCoordinates(newBounds.Left, newBounds.Top, False)
    End Sub

    Public ReadOnly Property ParentContainer As MapContainerLabel Implements IEntityWithGUI.ParentContainer
        Get
            Return PictogramProps.ParentContainer
        End Get
    End Property

    Public Sub updateContainerFromGUI(ByVal newValue As MapContainerLabel) Implements IEntityWithGUI.updateContainerFromGUI
        PictogramProps.UpdateParentContainer(newValue, False)
    End Sub

    Public ReadOnly Property PictogramProps As PictogramModel Implements IEntityWithPrimaryDiagram.PictogramProps
        Get
            Return m_PictogramProps
        End Get
    End Property
    Private WithEvents m_PictogramProps As PictogramModel

    ''' <summary>A change of the pictogram's look is a change of the reservoir, so that its map picture follows (as Node).</summary>
    Private Sub m_PictogramProps_PictogramPropertyChanged(propertyName As String) Handles m_PictogramProps.PictogramPropertyChanged
        NotifyPropertyChanged(propertyName)
    End Sub

    Private ReadOnly Property NameForPrimaryDiagram As String Implements IEntityWithPrimaryDiagram.Name
        Get
            Return Name
        End Get
    End Property

    Private m_ReservesDistribution As RandomVariable
    Private m_RatesDistribution As RandomVariable
    Private m_DurationsDistribution As RandomVariable

    Public ReadOnly Property ReservesDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.ReservesDistribution
        Get
            Return m_ReservesDistribution
        End Get
    End Property

    Public ReadOnly Property RatesDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.RatesDistribution
        Get
            Return m_RatesDistribution
        End Get
    End Property
    Public ReadOnly Property DurationsDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.DurationsDistribution
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Adds up the reserves distributions of wells whose own set-up succeeds, using the model's
    ''' entity reserves correlation. It returns False and leaves the distribution as Nothing when no
    ''' well contributes, or when the summed means or standard deviations are not positive.
    ''' </summary>
    Public Function SetUpReservesDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpReservesDistribution
        m_ReservesDistribution = Nothing
        Dim SubDistributions As New List(Of RandomVariable)
        Dim NewTotalMean As Double
        Dim NewTotalSD As Double
        For Each Well In WellSegments
            If Well.SetUpReservesDistribution Then
                SubDistributions.Add(Well.ReservesDistribution)
                NewTotalMean += Well.ReservesDistribution.Mean
                NewTotalSD += Well.ReservesDistribution.SD
            End If
        Next
        If SubDistributions.Count > 0 AndAlso NewTotalSD > 0 AndAlso NewTotalMean > 0 Then
            Dim CombinedDistribution As New RandomVariable
            CombinedDistribution.DefineAsSumOfRandomVariables(SubDistributions, ParentModel.EntityReservesCorrelation)
            m_ReservesDistribution = CombinedDistribution
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same pattern for rates, using the model's rates correlation. Wells whose rate set-up fails
    ''' are left out of both the sum and the combination.
    ''' </summary>
    Public Function SetUpRatesDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpRatesDistribution
        m_RatesDistribution = Nothing
        Dim SubDistributions As New List(Of RandomVariable)
        Dim AddedMean As Double
        Dim AddedSD As Double
        For Each Well In WellSegments
            If Well.SetUpRatesDistribution Then
                SubDistributions.Add(Well.RatesDistribution)
                AddedMean += Well.RatesDistribution.Mean
                AddedSD += Well.RatesDistribution.SD
            End If
        Next
        If SubDistributions.Count > 0 AndAlso AddedSD > 0 AndAlso AddedMean > 0 Then
            Dim CombinedDistribution As New RandomVariable
            CombinedDistribution.DefineAsSumOfRandomVariables(SubDistributions, ParentModel.EntityRatesCorrelation)
            m_RatesDistribution = CombinedDistribution
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reservoirs have no durations distribution. This always returns False, matching
    ''' DurationsDistribution returning Nothing.
    ''' </summary>
    Public Function SetUpDurationsDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpDurationsDistribution
        Return False
    End Function

#End Region
End Class
