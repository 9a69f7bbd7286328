' Describes a planned change to one node and applies it. Execute copies each setting in the
' change's PlannedChangeProperties onto the target node unless it holds the
' ActivityProperties.VALUEFORUNCHANGED marker, moves the node to a new parent or step parent, and
' multiplies the node's running multipliers. SetupReverseChange builds a separate PlannedChange
' that records the node's current values for exactly the settings this change will alter.
' ApplyReverseChange later executes that reversal to put those values back, so setup must come
' before both Execute and ApplyReverseChange. m_ImplementedFlag tracks which of the two ran last,
' and the remaining members store and load the change's header fields through the
' GUIPlannedChanges table.
Imports FutureUtilities

Public Class PlannedChange
    Inherits Modification

    ''' <summary>
    ''' True only on the reversal objects that SetupReverseChange creates; ordinary changes keep
    ''' False.
    ''' </summary>
    Friend IsReversal As Boolean = False
    ''' <summary>
    ''' Pasting is allowed only onto a Node; Nothing or any other EntityInModel gives False.
    ''' </summary>
    Public Overrides Function IsValidForPaste(Destination As EntityInModel) As Boolean
        Dim isValid As Boolean
        If Destination Is Nothing Then
            isValid = False
            Return isValid
        End If
        If TypeOf (Destination) Is Node Then
            isValid = True
            Return isValid
        End If
        isValid = False
        Return isValid
    End Function
    Friend Overrides ReadOnly Property CollectionOfParentModel() As IList
        Get
            Return ParentModel.PlannedChanges
        End Get
    End Property
    ''' <summary>
    ''' With AddMeToCollection, this keeps each node's PlannedChanges list holding the changes that
    ''' target that node.
    ''' </summary>
    Protected Overrides Sub RemoveMeFromCollection(OfOldParentNode As Node)
        OfOldParentNode.PlannedChanges.Remove(Me)
    End Sub
    Protected Overrides Sub AddMeToCollection(OfNewParentNode As Node)
        OfNewParentNode.PlannedChanges.Add(Me)
    End Sub
    ''' <summary>
    ''' Each scenario gets its own PlannedChangeProperties linked to this change; ForecastProperties
    ''' reads the first of these.
    ''' </summary>
    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Dim aps As New PlannedChangeProperties(ParentScenario, Me)
        Return aps
    End Function
    ''' <summary>
    ''' Holds the settings that Execute applies and SetupReverseChange reads. At least one scenario
    ''' entity must exist, and the cast fails if the first one is not a PlannedChangeProperties.
    ''' </summary>
    Public ReadOnly Property ForecastProperties() As PlannedChangeProperties
        Get
            Return CType(Me.ScenarioEntities(0), PlannedChangeProperties)
        End Get
    End Property

    ''' <summary>
    ''' Set True by Execute and False by ApplyReverseChange; read through ImplementedFlag.
    ''' </summary>
    Private m_ImplementedFlag As Boolean
    ''' <summary>
    ''' Stays Nothing until SetupReverseChange runs; ApplyReverseChange needs it to be set.
    ''' </summary>
    Private m_ReverseChange As PlannedChange

    Sub New()
        MyBase.new()
    End Sub
    Sub New(ParentRun As Model, NameOfChange As String)
        MyBase.New(ParentRun, NameOfChange)
    End Sub
    ''' <summary>
    ''' Builds the reversal from the node's state at the moment of the call. A reversal setting is
    ''' filled only where this change's matching setting is not VALUEFORUNCHANGED, so the reversal
    ''' alters the same values Execute alters. Calling this again replaces the earlier reversal.
    ''' </summary>
    Friend Sub SetupReverseChange()
        ' A fresh GUID in the name keeps each reversal's name distinct, even when the same change
        ' is set up more than once.
        Me.m_ReverseChange = New PlannedChange(Me.ParentModel, "Reversal of " & Me.Name & "; " & Guid.NewGuid.ToString)
        Me.m_ReverseChange.IsReversal = True

        ' Taking the reversal out of the model's list leaves it reachable only through
        ' m_ReverseChange, so it is not among the model's planned changes.
        Me.ParentModel.PlannedChanges.Remove(Me.m_ReverseChange)

        ' The reversal targets the same node as this change.
        Me.m_ReverseChange.EntityForModification = Me.EntityForModification
        ' Saves the node's current remarks so the reversal's Execute can write them back. That
        ' happens only if the reversal passes the same remarks test, which needs these saved
        ' remarks to parse as an integer.
        If IsUsingRemarksForGalmeliaModuleID() Then
            Me.m_ReverseChange.Remarks = New System.Text.StringBuilder(Me.NodeForModification.Remarks.ToString)
        End If

        ' The reversal records the node's current values, so this must run before Execute. Run
        ' afterwards, it would capture the changed values and undo nothing.
        Dim ap As NodeProperties = Me.NodeForModification.ForecastProperties
        ' ap holds the node's live settings and bp holds the reversal's settings; each step below
        ' copies from ap into bp.
        Dim bp As PlannedChangeProperties = Me.m_ReverseChange.ForecastProperties
        With Me.ForecastProperties
            ' Moving back means making the node's present parent the reversal's new parent; the
            ' step parent line that follows works the same way.
            If Not .NewParentNode Is Nothing Then bp.NewParentNode = Me.NodeForModification.ParentNode
            If Not .NewStepParent Is Nothing Then bp.NewStepParent = Me.NodeForModification.StepParentNode
            ' This uses the same condition as Execute, read from the node's current choke
            ' setting. If that setting differs when the reversal runs, its fractions are ignored.
            If Me.NodeForModification.ForecastProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed And Not Me.NodeForModification.NodeTypeIsBase Then
                If .OilFractionToStepParent = ActivityProperties.VALUEFORUNCHANGED Then
                    bp.OilFractionToStepParent = ActivityProperties.VALUEFORUNCHANGED
                Else
                    ' Execute sets carry-through = 1 - fraction, so the reversal fraction is 1 -
                    ' current carry-through. For example, carry-through 0.7 gives a reversal
                    ' fraction of 0.3, and applying that restores 0.7.
                    bp.OilFractionToStepParent = 1 - ap.TopChoke.OilCarryThroughFactor
                End If
                If .WaterFractionToStepParent = ActivityProperties.VALUEFORUNCHANGED Then
                    bp.WaterFractionToStepParent = ActivityProperties.VALUEFORUNCHANGED
                Else
                    bp.WaterFractionToStepParent = 1 - ap.TopChoke.WaterCarryThroughFactor
                End If
                If .GasFractionToStepParent = ActivityProperties.VALUEFORUNCHANGED Then
                    bp.GasFractionToStepParent = ActivityProperties.VALUEFORUNCHANGED
                Else
                    bp.GasFractionToStepParent = 1 - ap.TopChoke.GasCarryThroughFactor
                End If
                If .UdfFractionToStepParent = ActivityProperties.VALUEFORUNCHANGED Then
                    bp.UdfFractionToStepParent = ActivityProperties.VALUEFORUNCHANGED
                Else
                    bp.UdfFractionToStepParent = 1 - ap.TopChoke.UdfCarryThroughFactor
                End If
            End If

            ' Each constraint this change sets is recorded at the node's present value.
            ' Constraints the change leaves alone are not written into the reversal, so the
            ' reversal leaves them alone too.
            If .LiquidConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.LiquidConstraint = ap.LiquidConstraint

            If .OilConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.OilConstraint = ap.OilConstraint

            If .WaterConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.WaterConstraint = ap.WaterConstraint

            If .ProdGasConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.ProdGasConstraint = ap.ProdGasConstraint

            If .TotalGasConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.TotalGasConstraint = ap.TotalGasConstraint

            If .LiftGasConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.LiftGasConstraint = ap.LiftGasConstraint

            If .LiftGasUsedConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.LiftGasUsedConstraint = ap.LiftGasUsedConstraint

            If .TGLRConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.TGLRConstraint = ap.TGLRConstraint

            If .UdfConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.UdfConstraint = ap.UdfConstraint

            If Me.ForecastProperties.InjectionGasConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.InjectionGasConstraint = ap.InjectionGasConstraint

            If Me.ForecastProperties.InjectionWaterConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.InjectionWaterConstraint = ap.InjectionWaterConstraint

            If Me.ForecastProperties.PowerSuppliedConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.PowerSuppliedConstraint = ap.PowerSuppliedConstraint

            If Me.ForecastProperties.GhgConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.GhgConstraint = ap.GhgConstraint

            If .CO2FractionConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.CO2FractionConstraint = ap.CO2FractionConstraint

            If .H2SFractionConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.H2SFractionConstraint = ap.H2SFractionConstraint

            If .WaterCutConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.WaterCutConstraint = ap.WaterCutConstraint

            If .TGORConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.TGORConstraint = ap.TGORConstraint

            If .PGORConstraint <> ActivityProperties.VALUEFORUNCHANGED Then bp.PGORConstraint = ap.PGORConstraint

            ' Abandonment limits live on the node's top choke, so they are read from there, which
            ' is where Execute writes them.
            If .AbandonmentOilRate <> ActivityProperties.VALUEFORUNCHANGED Then bp.AbandonmentOilRate = ap.TopChoke.AbandonmentOilRate

            If .AbandonmentGasRate <> ActivityProperties.VALUEFORUNCHANGED Then bp.AbandonmentGasRate = ap.TopChoke.AbandonmentGasRate

            If .AbandonmentWaterCut <> ActivityProperties.VALUEFORUNCHANGED Then bp.AbandonmentWaterCut = ap.TopChoke.AbandonmentWaterCut

            If .AbandonmentPGOR <> ActivityProperties.VALUEFORUNCHANGED Then bp.AbandonmentPGOR = ap.TopChoke.AbandonmentPGOR

            ' PI belongs to the well segment, which only base nodes have. This mirrors the
            ' base-node test in Execute.
            If Me.NodeForModification.NodeTypeIsBase Then
                If .NewPi <> ActivityProperties.VALUEFORUNCHANGED Then bp.NewPi = Me.NodeForModification.AsWellSegment.ForecastProperties.InitialLiquidPi
            End If

            ' NewBhp maps to the node's ManifoldPressureLimit and NewThp maps to ThpLimit, the
            ' same properties Execute overwrites.
            If .NewBhp <> ActivityProperties.VALUEFORUNCHANGED Then bp.NewBhp = ap.ManifoldPressureLimit

            If .NewThp <> ActivityProperties.VALUEFORUNCHANGED Then bp.NewThp = ap.ThpLimit

            ' Execute replaces transformation factors as one set, use flag included, so all nine
            ' current factors are recorded together.
            If .NewTransformationFactors Then
                bp.NewTransformationFactors = True
                bp.UseTransformationFactors = ap.UseTransformationFactors
                bp.OilToOilTransFactor = ap.OilToOilTransFactor
                bp.OilToGasTransFactor = ap.OilToGasTransFactor
                bp.OilToWaterTransFactor = ap.OilToWaterTransFactor
                bp.GasToOilTransFactor = ap.GasToOilTransFactor
                bp.GasToGasTransFactor = ap.GasToGasTransFactor
                bp.GasToWaterTransFactor = ap.GasToWaterTransFactor
                bp.WaterToOilTransFactor = ap.WaterToOilTransFactor
                bp.WaterToGasTransFactor = ap.WaterToGasTransFactor
                bp.WaterToWaterTransFactor = ap.WaterToWaterTransFactor
            End If

            ' An empty PipelineId means no pipeline change. Otherwise the current top pipeline id
            ' is kept, and the reversal's Execute reruns the pressure-table setup for it.
            If .PipelineId <> "" Then bp.PipelineId = ap.TopPipelineId

            ' Execute multiplies the node's multipliers, so the reversal divides its own
            ' multipliers by this change's. A change multiplier of 2 gives the reversal 1/2 of its
            ' starting value. Undoing needs a non-zero multiplier. Base-only multipliers follow
            ' the same base-node test as Execute.
            If Me.NodeForModification.NodeTypeIsBase Then
                bp.ReservesMultiplier /= .ReservesMultiplier
                bp.RateMultiplier /= .RateMultiplier
                bp.ValueMultiplier /= .ValueMultiplier
            End If
            bp.GhgMultiplier /= .GhgMultiplier
            bp.PowerUsedMultiplier /= .PowerUsedMultiplier
            bp.FuelConsumptionMultiplier /= .FuelConsumptionMultiplier

            ' Fuel, flare and uptime settings follow the same rule as the constraints: a value is
            ' recorded only where this change sets one.
            If .FuelGas_Per_kW <> ActivityProperties.VALUEFORUNCHANGED Then bp.FuelGas_Per_kW = ap.FuelGas_Per_kW
            If .FuelOil_Per_kW <> ActivityProperties.VALUEFORUNCHANGED Then bp.FuelOil_Per_kW = ap.FuelOil_Per_kW
            If .FuelGasRateConstant <> ActivityProperties.VALUEFORUNCHANGED Then bp.FuelGasRateConstant = ap.FuelGasRateConstant
            If .FuelOilRateConstant <> ActivityProperties.VALUEFORUNCHANGED Then bp.FuelOilRateConstant = ap.FuelOilRateConstant
            If .FlareRateConstant <> ActivityProperties.VALUEFORUNCHANGED Then bp.FlareRateConstant = ap.FlareRateConstant
            If .FlareFraction <> ActivityProperties.VALUEFORUNCHANGED Then bp.FlareFraction = ap.FlareFraction

            If .NewUptimeFactor <> ActivityProperties.VALUEFORUNCHANGED Then bp.NewUptimeFactor = ap.UptimeFactor
        End With
    End Sub
    ''' <summary>
    ''' Runs the reversal that SetupReverseChange saved; without that earlier call m_ReverseChange
    ''' is Nothing and this throws. The reversal's Execute sets its own implemented flag, and this
    ''' line then clears this change's flag.
    ''' </summary>
    Friend Sub ApplyReverseChange()
        Me.m_ReverseChange.Execute()
        Me.m_ImplementedFlag = False
    End Sub
    ''' <summary>
    ''' MaxWellCount is applied separately from Execute, and the reversal does not capture it, so
    ''' ApplyReverseChange leaves it as changed.
    ''' </summary>
    Friend Sub ExecuteMaxWellCountChange()
        If Me.ForecastProperties.MaxWellCount <> ActivityProperties.VALUEFORUNCHANGED Then Me.NodeForModification.ForecastProperties.MaxWellCount = Me.ForecastProperties.MaxWellCount
    End Sub
    ''' <summary>
    ''' True only for the client variant tested here, a base node, and remarks that Integer.TryParse
    ''' accepts, such as "42" or " -7 ". Remarks such as "42a" give False. When the result is True,
    ''' Execute copies this change's remarks onto the node.
    ''' </summary>
    Private ReadOnly Property IsUsingRemarksForGalmeliaModuleID() As Boolean
        Get
            Dim result As Boolean = False
            If Me.ParentModel.ClientVariant = ClientVariants.RenaissanceGalmelia And Me.NodeForModification.NodeTypeIsBase Then
                Dim tempInt As Integer
                If Integer.TryParse(Me.Remarks.ToString, tempInt) Then
                    result = True
                End If
            End If
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Applies the change to NodeForModification in a fixed order. Remarks go first, then the
    ''' parent and step-parent moves with their network refreshes. Choke fractions, constraints, PI,
    ''' transformation factors, pipeline, multipliers and fuel settings follow, and the implemented
    ''' flag comes last. If the change is to be undone, SetupReverseChange must have run before
    ''' this.
    ''' </summary>
    Public Overloads Sub Execute()
        'We assume that the new parent (if applicable) and the new step parent (default is the same as the current parent) are not enabled, under construction, or abandoned.
        If Me.IsUsingRemarksForGalmeliaModuleID Then
            Me.NodeForModification.Remarks = New System.Text.StringBuilder(Me.Remarks.ToString)
        End If
        Dim previousStepParentNode As Node = Me.NodeForModification.StepParentNode
        ' Despite its name, this holds the target step parent taken from the change; it is
        ' assigned to the node below.
        Dim formerStepParentNode As Node = Me.ForecastProperties.NewStepParent

        If Not Me.ForecastProperties.NewParentNode Is Nothing Then
            ' When a change names both a new parent and a new step parent, they must share a
            ' network. Otherwise the exception is thrown before the node is moved, though the
            ' remarks copied above have already been written.
            If Not Me.ForecastProperties.NewStepParent Is Nothing Then
                If Me.ForecastProperties.NewParentNode.ParentNetwork Is Me.ForecastProperties.NewStepParent.ParentNetwork Then
                    'OK
                Else
                    Throw New Exception(Me.Name & " (PlannedChange) - NewParentNode and NewStepParent must be in the same Network")
                End If
            End If
            Dim FormerParentNode As Node = Me.NodeForModification.ParentNode
            Dim NewParentNode As Node = Me.ForecastProperties.NewParentNode
            Me.NodeForModification.ParentNode = NewParentNode
            ' The old network is always marked for refresh. The new one is marked only when it
            ' differs, so a move within one network refreshes that network once.
            FormerParentNode.ParentNetwork.RefreshRequiredForEnabledNodesWithAncestorsPreceeding()
            If Not (NewParentNode.ParentNetwork Is FormerParentNode.ParentNetwork) Then NewParentNode.ParentNetwork.RefreshRequiredForEnabledNodesWithAncestorsPreceeding()
        End If
        ' The step parent is set after the parent move, and only when the change names one.
        If Not Me.ForecastProperties.NewStepParent Is Nothing Then Me.NodeForModification.StepParentNode = formerStepParentNode

        'Forecast Properties
        If Me.NodeForModification.ForecastProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed And Not Me.NodeForModification.NodeTypeIsBase Then
            ' Fractions become carry-through factors only for a non-base node whose top choke uses
            ' fixed fractions; for example, a fraction of 0.25 gives a carry-through of 0.75. In
            ' every other case all four fractions are ignored.
            With Me.NodeForModification.ForecastProperties.TopChoke
                If Me.ForecastProperties.OilFractionToStepParent <> ActivityProperties.VALUEFORUNCHANGED Then .OilCarryThroughFactor = 1 - Me.ForecastProperties.OilFractionToStepParent
                If Me.ForecastProperties.WaterFractionToStepParent <> ActivityProperties.VALUEFORUNCHANGED Then .WaterCarryThroughFactor = 1 - Me.ForecastProperties.WaterFractionToStepParent
                If Me.ForecastProperties.GasFractionToStepParent <> ActivityProperties.VALUEFORUNCHANGED Then .GasCarryThroughFactor = 1 - Me.ForecastProperties.GasFractionToStepParent
                If Me.ForecastProperties.UdfFractionToStepParent <> ActivityProperties.VALUEFORUNCHANGED Then .UdfCarryThroughFactor = 1 - Me.ForecastProperties.UdfFractionToStepParent
            End With
        End If
        ' Each setting is copied only when it differs from the VALUEFORUNCHANGED marker, so the
        ' marker itself is never written to the node here.
        With Me.NodeForModification.ForecastProperties
            If Me.ForecastProperties.LiquidConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .LiquidConstraint = Me.ForecastProperties.LiquidConstraint
            If Me.ForecastProperties.OilConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .OilConstraint = Me.ForecastProperties.OilConstraint
            If Me.ForecastProperties.WaterConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .WaterConstraint = Me.ForecastProperties.WaterConstraint
            If Me.ForecastProperties.ProdGasConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .ProdGasConstraint = Me.ForecastProperties.ProdGasConstraint
            If Me.ForecastProperties.TotalGasConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .TotalGasConstraint = Me.ForecastProperties.TotalGasConstraint
            If Me.ForecastProperties.LiftGasConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .LiftGasConstraint = Me.ForecastProperties.LiftGasConstraint
            If Me.ForecastProperties.LiftGasUsedConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .LiftGasUsedConstraint = Me.ForecastProperties.LiftGasUsedConstraint
            If Me.ForecastProperties.TGLRConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .TGLRConstraint = Me.ForecastProperties.TGLRConstraint
            If Me.ForecastProperties.UdfConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .UdfConstraint = Me.ForecastProperties.UdfConstraint
            If Me.ForecastProperties.CO2FractionConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .CO2FractionConstraint = Me.ForecastProperties.CO2FractionConstraint
            If Me.ForecastProperties.H2SFractionConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .H2SFractionConstraint = Me.ForecastProperties.H2SFractionConstraint
            If Me.ForecastProperties.WaterCutConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .WaterCutConstraint = Me.ForecastProperties.WaterCutConstraint
            If Me.ForecastProperties.TGORConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .TGORConstraint = Me.ForecastProperties.TGORConstraint
            If Me.ForecastProperties.PGORConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .PGORConstraint = Me.ForecastProperties.PGORConstraint
            ' Abandonment limits are written to the top choke, not to the node properties
            ' themselves.
            If Me.ForecastProperties.AbandonmentOilRate <> ActivityProperties.VALUEFORUNCHANGED Then .TopChoke.AbandonmentOilRate = Me.ForecastProperties.AbandonmentOilRate
            If Me.ForecastProperties.AbandonmentGasRate <> ActivityProperties.VALUEFORUNCHANGED Then .TopChoke.AbandonmentGasRate = Me.ForecastProperties.AbandonmentGasRate
            If Me.ForecastProperties.AbandonmentWaterCut <> ActivityProperties.VALUEFORUNCHANGED Then .TopChoke.AbandonmentWaterCut = Me.ForecastProperties.AbandonmentWaterCut
            If Me.ForecastProperties.AbandonmentPGOR <> ActivityProperties.VALUEFORUNCHANGED Then .TopChoke.AbandonmentPGOR = Me.ForecastProperties.AbandonmentPGOR
            ' NewBhp sets ManifoldPressureLimit, and NewThp on the next line sets ThpLimit.
            If Me.ForecastProperties.NewBhp <> ActivityProperties.VALUEFORUNCHANGED Then .ManifoldPressureLimit = Me.ForecastProperties.NewBhp
            If Me.ForecastProperties.NewThp <> ActivityProperties.VALUEFORUNCHANGED Then .ThpLimit = Me.ForecastProperties.NewThp
            If Me.ForecastProperties.InjectionGasConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .InjectionGasConstraint = Me.ForecastProperties.InjectionGasConstraint
            If Me.ForecastProperties.InjectionWaterConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .InjectionWaterConstraint = Me.ForecastProperties.InjectionWaterConstraint
            If Me.ForecastProperties.PowerSuppliedConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .PowerSuppliedConstraint = Me.ForecastProperties.PowerSuppliedConstraint
            If Me.ForecastProperties.GhgConstraint <> ActivityProperties.VALUEFORUNCHANGED Then .GhgConstraint = Me.ForecastProperties.GhgConstraint
        End With

        ' Only base nodes have a well segment, so PI is skipped for every other node even when the
        ' change sets it.
        If Me.NodeForModification.NodeTypeIsBase Then
            With Me.NodeForModification.AsWellSegment.ForecastProperties
                If Me.ForecastProperties.NewPi <> ActivityProperties.VALUEFORUNCHANGED Then .InitialLiquidPi = Me.ForecastProperties.NewPi
            End With
        End If

        ' A flag, not the marker, gates the factors. When it is set, the use flag and all nine
        ' factors are overwritten together.
        If Me.ForecastProperties.NewTransformationFactors Then
            With Me.NodeForModification.ForecastProperties
                .UseTransformationFactors = Me.ForecastProperties.UseTransformationFactors
                .OilToOilTransFactor = Me.ForecastProperties.OilToOilTransFactor
                .OilToGasTransFactor = Me.ForecastProperties.OilToGasTransFactor
                .OilToWaterTransFactor = Me.ForecastProperties.OilToWaterTransFactor
                .GasToOilTransFactor = Me.ForecastProperties.GasToOilTransFactor
                .GasToGasTransFactor = Me.ForecastProperties.GasToGasTransFactor
                .GasToWaterTransFactor = Me.ForecastProperties.GasToWaterTransFactor
                .WaterToOilTransFactor = Me.ForecastProperties.WaterToOilTransFactor
                .WaterToGasTransFactor = Me.ForecastProperties.WaterToGasTransFactor
                .WaterToWaterTransFactor = Me.ForecastProperties.WaterToWaterTransFactor
            End With
        End If

        ' After the pipeline id changes, the node's pressure-table calculation object is set up
        ' again for the new pipeline.
        If Me.ForecastProperties.PipelineId <> "" Then
            Me.NodeForModification.ForecastProperties.TopPipelineId = Me.ForecastProperties.PipelineId
            Me.NodeForModification.SetUpPressureTableCalculationObjectIfToBeUsed()
        End If

        ' Multipliers are applied on every run with no marker check, and they accumulate. For
        ' example, a node at 1 that receives changes of 2 and then 1.5 ends at 3, and a multiplier
        ' of 1 leaves the node as it was.
        If Me.NodeForModification.NodeTypeIsBase Then
            With Me.NodeForModification.AsWellSegment
                .ReservesMultiplierAfterPlannedChangesAndInfillWells *= Me.ForecastProperties.ReservesMultiplier
                .RateMultiplierAfterPlannedChanges *= Me.ForecastProperties.RateMultiplier
                .ValueMultiplierAfterPlannedChanges *= Me.ForecastProperties.ValueMultiplier

            End With
        End If
        ' Ghg, power and fuel-consumption multipliers apply to every node type, not just base
        ' nodes.
        Me.NodeForModification.GhgMultiplierAfterPlannedChanges *= Me.ForecastProperties.GhgMultiplier
        Me.NodeForModification.PowerUsedMultiplierAfterPlannedChanges *= Me.ForecastProperties.PowerUsedMultiplier
        Me.NodeForModification.FuelConsumptionMultiplierAfterPlannedChanges *= Me.ForecastProperties.FuelConsumptionMultiplier
        With Me.NodeForModification.ForecastProperties
            If Me.ForecastProperties.FuelGas_Per_kW <> ActivityProperties.VALUEFORUNCHANGED Then .FuelGas_Per_kW = Me.ForecastProperties.FuelGas_Per_kW
            If Me.ForecastProperties.FuelOil_Per_kW <> ActivityProperties.VALUEFORUNCHANGED Then .FuelOil_Per_kW = Me.ForecastProperties.FuelOil_Per_kW
            If Me.ForecastProperties.FuelGasRateConstant <> ActivityProperties.VALUEFORUNCHANGED Then .FuelGasRateConstant = Me.ForecastProperties.FuelGasRateConstant
            If Me.ForecastProperties.FuelOilRateConstant <> ActivityProperties.VALUEFORUNCHANGED Then .FuelOilRateConstant = Me.ForecastProperties.FuelOilRateConstant
            If Me.ForecastProperties.FlareRateConstant <> ActivityProperties.VALUEFORUNCHANGED Then .FlareRateConstant = Me.ForecastProperties.FlareRateConstant
            If Me.ForecastProperties.FlareFraction <> ActivityProperties.VALUEFORUNCHANGED Then .FlareFraction = Me.ForecastProperties.FlareFraction
        End With
        If Me.ForecastProperties.NewUptimeFactor <> ActivityProperties.VALUEFORUNCHANGED Then Me.NodeForModification.ForecastProperties.UptimeFactor = Me.ForecastProperties.NewUptimeFactor
        ' Marks the change as applied; ApplyReverseChange clears this mark.
        Me.m_ImplementedFlag = True
    End Sub
    Public ReadOnly Property ImplementedFlag() As Boolean
        Get
            Return Me.m_ImplementedFlag
        End Get
    End Property
    ''' <summary>
    ''' Fills values for the fields that GetSqlInsertion declares; the Run field is not set here.
    ''' Optional links are written as their name, or as Nothing when they are unset.
    ''' </summary>
    Protected Overrides Sub WritePropertiesToSqlInsertion(SharedSqlInsertion As SqlInsertion)
        With SharedSqlInsertion
            .ChangeValue("NameOfChange", Me.Name)
            .ChangeValue("Id", Me.Id)
            .ChangeValue("PlatformToChange", Me.NodeForModification.Name)
            .ChangeValue("OmitFromImpactReport", Me.OmitFromImpactReport)
            If Not Me.Project Is Nothing Then .ChangeValue("Project", Me.Project.Name) Else .ChangeValue("Project", Nothing)
            If Not Me.ProjectGroupOverriding Is Nothing Then .ChangeValue("ProjectGroupOverriding", Me.ProjectGroupOverriding.Name) Else .ChangeValue("ProjectGroupOverriding", Nothing)
            If Not Me.ActivityGroup Is Nothing Then .ChangeValue("ActivityGroup", Me.ActivityGroup.Name) Else .ChangeValue("ActivityGroup", Nothing)
            .ChangeValue("CurrencyUnit", Me.CurrencyUnit)
            .ChangeValue("CashFlow", Me.CashFlowName)
            .ChangeValue("Remarks", Me.Remarks.ToString)
        End With
        Me.WriteApprovalInfoToSqlInsertion(SharedSqlInsertion)
    End Sub
    ''' <summary>
    ''' Declares the row layout with empty values, except Remarks, which starts with the current
    ''' remarks. Field names must match those used by WritePropertiesToSqlInsertion and
    ''' ReadPropertiesFromRecordSet.
    ''' </summary>
    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        Dim si As New SqlInsertion(Database)
        si.TableName = Me.DatabaseTableName()
        si.AddField("Run", Nothing, FutureDataType.ftString)
        si.AddField("NameOfChange", Nothing, FutureDataType.ftString)
        si.AddField("Id", Nothing, FutureDataType.ftString)
        si.AddField("PlatformToChange", Nothing, FutureDataType.ftString)
        si.AddField("OmitFromImpactReport", Nothing, FutureDataType.ftBoolean)
        si.AddField("Project", Nothing, FutureDataType.ftString)
        si.AddField("ProjectGroupOverriding", Nothing, FutureDataType.ftString)
        si.AddField("ActivityGroup", Nothing, FutureDataType.ftString)
        si.AddField("CurrencyUnit", Nothing, FutureDataType.ftString)
        si.AddField("CashFlow", Nothing, FutureDataType.ftString)
        si.AddField("Remarks", Me.Remarks.ToString, FutureDataType.ftMemo)
        EntityInModel.AddApprovalInfoToSqlInsertion(si)
        Return si
    End Function
    ''' <summary>
    ''' Loads one row and looks up the target node by the name in PlatformToChange. DBNull values
    ''' fall back to defaults: False for OmitFromImpactReport, a lookup of an empty name for
    ''' project, group and activity group, the model's currency string, the model's first cash flow,
    ''' and empty remarks.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        Me.Name = RS.Fields("NameOfChange").Value
        Me.Id = RemoveDBNullsFromIdString(RS.Fields("Id").Value)
        Me.EntityForModification = ParentModel.NodeFoundFromName(RS.Fields("PlatformToChange").Value, True, True)

        Me.OmitFromImpactReport = RemoveDBNullsFromBoolean(RS.Fields("OmitFromImpactReport").Value, False)
        Me.Project = ParentModel.ProjectFoundFromName(RemoveDBNullsFromString(RS.Fields("Project").Value, ""), False)
        Me.ProjectGroupOverriding = ParentModel.ProjectGroupFoundFromName(RemoveDBNullsFromString(RS.Fields("ProjectGroupOverriding").Value, ""), False)
        Me.ActivityGroup = ParentModel.ActivityGroupFoundFromName(RemoveDBNullsFromString(RS.Fields("ActivityGroup").Value, ""), False)
        Me.CurrencyUnit = RemoveDBNullsFromString(RS.Fields("CurrencyUnit").Value, ParentModel.CurrencyString)
        Me.CashFlowName = RemoveDBNullsFromString(RS.Fields("CashFlow").Value, ParentModel.CashFlows(0))
        Me.Remarks = New System.Text.StringBuilder(RemoveDBNullsFromString(RS.Fields("Remarks").Value, ""))
        Me.ReadApprovalInfoFromRecordSet(RS)
        ' Runs last, after the target node has been set from the record, to signal that the node's
        ' planned changes changed.
        Me.NodeForModification.NotifyPropertyChanged("Planned Changes")
    End Sub
    ''' <summary>
    ''' Returns the column that holds the change's name, matching the NameOfChange field in the
    ''' insertion.
    ''' </summary>
    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "NameOfChange"
    End Function
    Friend Overrides Function DatabaseTableName() As String
        Return "GUIPlannedChanges"
    End Function
End Class
