' Holds the settings a planned change applies to a node in one scenario: the new parent or step
' parent, the rate and abandonment constraints, the fractions sent to the step parent, new well
' values, multipliers, fuel and flare terms, a phase-to-phase transformation matrix, repeat timing
' and cost. Most numeric settings start at VALUEFORUNCHANGED. Many setters let that value through
' without checks and clamp, reset or reject other out-of-range input. ReadPropertiesFromRecordSet
' loads one row of the GUIPlannedChanges table, GetSqlInsertion declares that table's columns and
' WritePropertiesToSqlInsertion fills them, so the column names in these three methods have to
' stay in step. CopySettingsTo duplicates the settings into another instance and finds the node
' references by name in the target model.
Option Explicit On
Option Strict On

''' <summary>
''' Adds the planned-change fields to the constraint settings inherited from ModificationProperties.
''' ConstraintsCanBeUnchanged and ConstraintDefaultValue are overridden so that constraints may
''' hold, and default to, VALUEFORUNCHANGED.
''' </summary>
Public Class PlannedChangeProperties
    Inherits ModificationProperties
#Region "Properties"

    ''' <summary>
    ''' Both flags are only stored, copied and persisted in this class; nothing shown here acts on
    ''' their values.
    ''' </summary>
    Public NewTransformationFactors As Boolean

    Public UseTransformationFactors As Boolean

    ''' <summary>
    ''' The nine factors form a phase-to-phase matrix whose initial values are the identity: each
    ''' phase maps to itself with 1 and to the other phases with 0. ReadPropertiesFromRecordSet uses
    ''' the same identity as its fallback for null columns.
    ''' </summary>
    Public OilToOilTransFactor As Double = 1
    Public OilToWaterTransFactor As Double
    Public OilToGasTransFactor As Double

    Public GasToGasTransFactor As Double = 1
    Public GasToOilTransFactor As Double
    Public GasToWaterTransFactor As Double

    Public WaterToWaterTransFactor As Double = 1
    Public WaterToOilTransFactor As Double
    Public WaterToGasTransFactor As Double
#End Region

#Region " Private variables"

    Private m_GasLiftTargetTGLR As Double = VALUEFORUNCHANGED

    'Fraction To the Step Parent vars
    Private m_OilFractionToStepParent As Double = VALUEFORUNCHANGED
    Private m_GasFractionToStepParent As Double = VALUEFORUNCHANGED
    Private m_WaterFractionToStepParent As Double = VALUEFORUNCHANGED
    Private m_UdfFractionToStepParent As Double = VALUEFORUNCHANGED
    'Rate constraint vars

    Private m_AbandomentOilRate As Double = VALUEFORUNCHANGED
    Private m_AbandomentGasRate As Double = VALUEFORUNCHANGED
    Private m_AbandomentWaterCut As Double = VALUEFORUNCHANGED
    Private m_AbandomentGOR As Double = VALUEFORUNCHANGED

    ''' <summary>
    ''' Kept as an id string and persisted in the PipelineTable column; CopySettingsTo may also
    ''' paste the pipeline itself into another database.
    ''' </summary>
    Public PipelineId As String
    Private m_NewParentNode As Node
    Private m_NewStepParent As Node
    Private m_NewUptimefactor As Double = VALUEFORUNCHANGED

    Private m_Cost As Double

    Private m_NewPi As Double = VALUEFORUNCHANGED
    Private m_NewBhp As Double = VALUEFORUNCHANGED
    Private m_NewThp As Double = VALUEFORUNCHANGED

    'Multipliers (originally these were supposed to be eliminated in the near future)
    Private m_ReservesMultiplier As Double = 1
    Private m_ValueMultiplier As Double = 1
    Private m_GhgMultiplier As Double = 1
    Private m_PowerUsedMultiplier As Double = 1
    Private m_FuelConsumptionMultiplier As Double = 1

    ''' <summary>
    ''' Floor used by every multiplier setter, so a multiplier is never stored as zero or negative;
    ''' for example, an input of 0 or -2 is stored as 0.000001.
    ''' </summary>
    Public Const MINIMUM_MULTIPLIER As Double = 0.000001

    ''' <summary>
    ''' The fuel and flare terms start unchanged. Their setters turn any negative value other than
    ''' the sentinel into 0, and FlareFraction is also capped at 1.
    ''' </summary>
    Private m_FuelGas_Per_kW As Double = VALUEFORUNCHANGED
    Private m_FuelOil_Per_kW As Double = VALUEFORUNCHANGED
    Private m_FuelGasRateConstant As Double = VALUEFORUNCHANGED
    Private m_FuelOilRateConstant As Double = VALUEFORUNCHANGED
    Private m_FlareRateConstant As Double = VALUEFORUNCHANGED
    Private m_FlareFraction As Double = VALUEFORUNCHANGED

#End Region

#Region " Public Properties"

    ''' <summary>
    ''' Returning True lets the constraint properties hold VALUEFORUNCHANGED, meaning this planned
    ''' change leaves that constraint as it was.
    ''' </summary>
    Public Overrides ReadOnly Property ConstraintsCanBeUnchanged() As Boolean
        Get
            Return True
        End Get
    End Property

    'Dates
    Overrides Property TerminationDate() As Date
        Get
            Return MyBase.TerminationDate

        End Get
        Set(ByVal Value As Date)
            'This is a user defined end date
            m_IsUsingDefaultDates = False
            ' The default-dates flag is cleared on every call, but when implementation work exists
            ' the assignment is skipped, so the stored date does not change.
            If Me.ImplementationWork Is Nothing Then m_TerminationDate = Value
        End Set
    End Property

    Overrides Property ImplementationDate() As Date
        Get
            ' With no implementation work, the implementation date and the termination date are
            ' the same date; otherwise the base class supplies the implementation date.
            If Me.ImplementationWork Is Nothing Then
                Return TerminationDate
            Else
                Return MyBase.ImplementationDate
            End If
        End Get
        Set(ByVal Value As Date)
            ' The setter only forwards to the base class, and the getter above ignores that value
            ' when there is no implementation work.
            MyBase.ImplementationDate = Value
        End Set
    End Property


    ''' <summary>
    ''' ReadPropertiesFromRecordSet uses this value as its fallback for null constraint columns, so
    ''' a missing value reads as unchanged rather than as a limit of some size.
    ''' </summary>
    Friend Overrides ReadOnly Property ConstraintDefaultValue() As Double
        Get              
            Return VALUEFORUNCHANGED
        End Get
    End Property

    'CONSTRAINTS
    Public Property AbandonmentPGOR() As Double
        Get            
            Return m_AbandomentGOR
        End Get
        Set(ByVal Value As Double)
            ' And and AndAlso have the same precedence, so the test reads as (negative and not the
            ' sentinel) AndAlso (not a forecast run). For example, -5 throws while the model is
            ' being edited but is stored as it is when the parent model is a forecast run. The
            ' model lookup runs only for negative input.
            If Value < 0 And Value <> VALUEFORUNCHANGED AndAlso Me.ModelEntity.ParentModel.MeAsForecastRun Is Nothing Then Throw New ApplicationException("The abandonment GOR cannot be negative")
            m_AbandomentGOR = Value
        End Set
    End Property

    Public Property AbandonmentWaterCut() As Double
        Get            
            Return m_AbandomentWaterCut
        End Get
        Set(ByVal Value As Double)
            ' Same check as the GOR setter; this setter does not reject a water-cut above 1.
            If Value < 0 And Value <> VALUEFORUNCHANGED AndAlso Me.ModelEntity.ParentModel.MeAsForecastRun Is Nothing Then Throw New ApplicationException("The abandonment water-cut cannot be negative")
            m_AbandomentWaterCut = Value
        End Set
    End Property

    Public Property AbandonmentGasRate() As Double
        Get            
            Return m_AbandomentGasRate
        End Get
        Set(ByVal Value As Double)
            If Value < 0 And Value <> VALUEFORUNCHANGED AndAlso Me.ModelEntity.ParentModel.MeAsForecastRun Is Nothing Then Throw New ApplicationException("The abandonment gas rate cannot be negative")
            m_AbandomentGasRate = Value
        End Set
    End Property

    Public Property AbandonmentOilRate() As Double
        Get            
            Return m_AbandomentOilRate
        End Get
        Set(ByVal Value As Double)
            If Value < 0 And Value <> VALUEFORUNCHANGED AndAlso Me.ModelEntity.ParentModel.MeAsForecastRun Is Nothing Then Throw New ApplicationException("The abandonment oil rate cannot be negative")
            m_AbandomentOilRate = Value
        End Set
    End Property

    'Fraction To Step Parent
    Public Property OilFractionToStepParent() As Double
        Get
            Return m_OilFractionToStepParent
        End Get
        Set(ByVal Value As Double)
            ' And binds tighter than Or, so the accepted values are the sentinel or any value from
            ' 0 to 1 inclusive. Anything else, for example 1.5 or -0.1, is silently replaced by
            ' VALUEFORUNCHANGED and raises no error.
            If Not (Value = VALUEFORUNCHANGED Or Value >= 0 And Value <= 1) Then Value = VALUEFORUNCHANGED
            m_OilFractionToStepParent = Value
        End Set
    End Property

    Public Property GasFractionToStepParent() As Double
        Get
            Return m_GasFractionToStepParent
        End Get
        Set(ByVal Value As Double)
            If Not (Value = VALUEFORUNCHANGED Or Value >= 0 And Value <= 1) Then Value = VALUEFORUNCHANGED
            m_GasFractionToStepParent = Value
        End Set
    End Property

    Public Property WaterFractionToStepParent() As Double
        Get
            Return m_WaterFractionToStepParent
        End Get
        Set(ByVal Value As Double)
            If Not (Value = VALUEFORUNCHANGED Or Value >= 0 And Value <= 1) Then Value = VALUEFORUNCHANGED
            m_WaterFractionToStepParent = Value
        End Set
    End Property

    Public Property UdfFractionToStepParent() As Double
        Get
            Return m_UdfFractionToStepParent
        End Get
        Set(ByVal Value As Double)
            ' Unlike the oil, gas and water fractions, an out-of-range UDF fraction throws, but
            ' only outside a forecast run; inside one, for example, 1.5 is stored as given.
            ' CopySettingsTo and ReadPropertiesFromRecordSet both go through this setter, so they
            ' can throw too.
            If (Value < 0 Or Value > 1) And Value <> VALUEFORUNCHANGED AndAlso Me.ModelEntity.ParentModel.MeAsForecastRun Is Nothing Then Throw New ApplicationException("The FractionToStepParent must be between 0 and 1")
            m_UdfFractionToStepParent = Value
        End Set
    End Property

    'Multipliers
    Public Property ReservesMultiplier() As Double
        Get
            ' For nodes whose type is not base, the getter reports 1 whatever was stored. The
            ' stored value is kept and is reported again if the node's type becomes base.
            ' CopySettingsTo and WritePropertiesToSqlInsertion read this getter, so for such nodes
            ' they copy or save 1.
            If Me.PlannedChange.NodeForModification.NodeTypeIsBase Then
                Return m_ReservesMultiplier
            Else
                Return 1
            End If

        End Get
        Set(ByVal Value As Double)
            ' Low values are clamped, not rejected: for example, 0 is stored as 0.000001.
            If Value < MINIMUM_MULTIPLIER Then Value = MINIMUM_MULTIPLIER
            m_ReservesMultiplier = Value
        End Set
    End Property

    Public Property ValueMultiplier() As Double
        Get
            ' Same base-node rule as ReservesMultiplier: for any other node type the getter
            ' reports 1.
            If Me.PlannedChange.NodeForModification.NodeTypeIsBase Then
                Return m_ValueMultiplier
            Else
                Return 1
            End If

        End Get
        Set(ByVal Value As Double)
            If Value < MINIMUM_MULTIPLIER Then Value = MINIMUM_MULTIPLIER
            m_ValueMultiplier = Value
        End Set
    End Property

   
    Public Property GhgMultiplier() As Double
        Get
            ' Unlike the reserves and value multipliers, this getter and the power and fuel
            ' multiplier getters return the stored value for every node type.
            Return m_GhgMultiplier

        End Get
        Set(ByVal Value As Double)
            If Value < MINIMUM_MULTIPLIER Then Value = MINIMUM_MULTIPLIER
            m_GhgMultiplier = Value
        End Set
    End Property

    Public Property PowerUsedMultiplier() As Double
        Get
            Return m_PowerUsedMultiplier

        End Get
        Set(ByVal Value As Double)
            If Value < MINIMUM_MULTIPLIER Then Value = MINIMUM_MULTIPLIER
            m_PowerUsedMultiplier = Value

        End Set
    End Property

    Public Property FuelConsumptionMultiplier() As Double
        Get
            Return m_FuelConsumptionMultiplier

        End Get
        Set(ByVal Value As Double)
            If Value < MINIMUM_MULTIPLIER Then Value = MINIMUM_MULTIPLIER
            m_FuelConsumptionMultiplier = Value
        End Set
    End Property




    Public Property FuelGas_Per_kW() As Double
        Get
            Return m_FuelGas_Per_kW

        End Get
        Set(ByVal Value As Double)
            ' The sentinel passes through unchanged, while any other negative value, for example
            ' -3, becomes 0 instead of raising an error. The other fuel and flare-rate setters
            ' follow the same rule.
            If Value = VALUEFORUNCHANGED Or Value >= 0 Then
                m_FuelGas_Per_kW = Value
            Else
                m_FuelGas_Per_kW = 0
            End If
        End Set
    End Property

    Public Property FuelGasRateConstant() As Double
        Get
            Return m_FuelGasRateConstant
        End Get
        Set(ByVal Value As Double)
            If Value = VALUEFORUNCHANGED Or Value >= 0 Then
                m_FuelGasRateConstant = Value
            Else
                m_FuelGasRateConstant = 0
            End If
        End Set
    End Property

    Public Property FuelOilRateConstant() As Double
        Get
            Return m_FuelOilRateConstant
        End Get
        Set(ByVal Value As Double)
            If Value = VALUEFORUNCHANGED Or Value >= 0 Then
                m_FuelOilRateConstant = Value
            Else
                m_FuelOilRateConstant = 0
            End If
        End Set
    End Property

    Public Property FlareRateConstant() As Double
        Get
            Return m_FlareRateConstant
        End Get
        Set(ByVal Value As Double)
            If Value = VALUEFORUNCHANGED Or Value >= 0 Then
                m_FlareRateConstant = Value
            Else
                m_FlareRateConstant = 0
            End If
        End Set
    End Property

    Public Property FlareFraction() As Double
        Get
            Return m_FlareFraction
        End Get
        Set(ByVal Value As Double)
            ' Unless the value is the sentinel, it is clamped into the range 0 to 1: for example,
            ' 1.3 is stored as 1 and -0.2 as 0.
            If Value = VALUEFORUNCHANGED Or (Value >= 0 And Value <= 1) Then
                m_FlareFraction = Value
            Else
                If Value > 1 Then
                    m_FlareFraction = 1
                Else
                    m_FlareFraction = 0
                End If
            End If
        End Set
    End Property





    Public Property FuelOil_Per_kW() As Double
        Get
            Return m_FuelOil_Per_kW

        End Get
        Set(ByVal Value As Double)
            If Value = VALUEFORUNCHANGED Or Value >= 0 Then
                m_FuelOil_Per_kW = Value
            Else
                m_FuelOil_Per_kW = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its initializer and, unlike the Friend constructor, does not set
    ''' TerminationDate.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' We use this when we are modifying a well already exists
    ''' it is used as a place holder for the new values when
    ''' we are editing the modification
    ''' </summary>    
    Public Property NewPi() As Double
        Get
            Return m_NewPi
        End Get
        Set(ByVal Value As Double)
            ' Stored without any check; a null NewPi column reads back as WellProperties.HIGH_PI.
            m_NewPi = Value

        End Set
    End Property

    ''' <summary>
    ''' We use this when we are modifying a well already exists
    ''' it is used as a place holder for the new value when
    ''' we are editing the modification
    ''' </summary>
    Public Property NewBhp() As Double
        Get            
            Return m_NewBhp
        End Get
        Set(ByVal Value As Double)
            m_NewBhp = Value
        End Set
    End Property
    ''' <summary>
    ''' We use this when we are modifying a well already exists
    ''' it is used as a place holder for the new value when
    ''' we are editing the modification
    ''' </summary>
    Public Property NewThp() As Double
        Get            
            Return m_NewThp
        End Get
        Set(ByVal Value As Double)
            m_NewThp = Value
        End Set
    End Property
    Public ReadOnly Property IsFractionsToStepParentChangeableConstants() As Boolean
        Get
            ' Delegates to the NodeProperties of the entity being modified in this scenario;
            ' DirectCast throws if that entity's properties are not NodeProperties.
            Return DirectCast(Me.PlannedChange.EntityForModification(ParentScenario), NodeProperties).IsFractionsToStepParentChangeableConstants
        End Get
    End Property

    Public ReadOnly Property NodePropertiesForModification() As NodeProperties
        Get
            ' Same lookup as the property above, typed for callers that need the node's settings;
            ' the cast throws rather than returning Nothing.
            Return CType(Me.PlannedChange.EntityForModification(Me.ParentScenario), NodeProperties)
        End Get
    End Property

    Friend Sub New(ByVal Parent_Scenario As Scenario, ByVal ParentMsEntity As EntityInModel)
        ' The base constructor runs first because the TerminationDate override reads the inherited
        ' ImplementationWork.
        MyBase.New(Parent_Scenario, ParentMsEntity)
        Me.TerminationDate = ParentMsEntity.ParentModel.StartDate 'The default value is the start date of the model
    End Sub

    'The reference to the actual planned change
    Public ReadOnly Property PlannedChange() As PlannedChange
        Get
            ' Every use of PlannedChange in this class assumes ModelEntity is a PlannedChange, and
            ' the CType throws otherwise.
            Return CType(Me.ModelEntity, PlannedChange)
        End Get
    End Property

    Public Property NewUptimeFactor() As Double
        Get

            Return m_NewUptimefactor

        End Get
        Set(ByVal Value As Double)

            ' Stored without any check. It starts unchanged and reads back as VALUEFORUNCHANGED
            ' when the NewUptime column is null.
            m_NewUptimefactor = Value

        End Set
    End Property


    ''' <summary>
    ''' Held as a Node reference but persisted and copied by name, so the target of a copy or a
    ''' reload gets the node with that name in its own model; Delete clears the reference.
    ''' </summary>
    Public Property NewParentNode() As Node
        Get
            Return m_NewParentNode
        End Get
        Set(ByVal Value As Node)
            m_NewParentNode = Value
        End Set
    End Property

    Public Property NewStepParent() As Node
        Get
            Return m_NewStepParent
        End Get
        Set(ByVal Value As Node)
            m_NewStepParent = Value
        End Set
    End Property

    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        ' The base class copies its own settings first; the cast below then throws if the target
        ' is not a PlannedChangeProperties.
        Call MyBase.CopySettingsTo(AnotherEntity)
        Dim AsPlannedChangeProperties As PlannedChangeProperties
        AsPlannedChangeProperties = CType(AnotherEntity, PlannedChangeProperties)
        With AsPlannedChangeProperties
            If Not Me.NewParentNode Is Nothing Then
                ' The parent is looked up by name in the target's model, so a paste into another
                ' model links to that model's node of the same name rather than to the source
                ' node.
                Dim ParentNode As Node = .ParentModel.NodeFoundFromName(Me.NewParentNode.Name, False, False)
                If Not ParentNode Is Nothing Then
                    .NewParentNode = ParentNode
                Else
                    ' When no node has that name, the target's NewParentNode is left as it was,
                    ' and a record of the missing name is added to the application-wide list for
                    ' handling after the paste.
                    Dim MissingNewParentOrStep As New NewParentOrStepParentMissingDuringPaste
                    MissingNewParentOrStep.IsStepParent = False
                    MissingNewParentOrStep.ForPlannedChangeProperties = AsPlannedChangeProperties
                    MissingNewParentOrStep.NameMissed = Me.NewParentNode.Name
                    FUTUREApplication.Instance.PlannedChangesMissingNewParentOrStepAfterPaste.Add(MissingNewParentOrStep)
                End If
            Else
                'Set it to nothing
                .NewParentNode = Nothing
            End If
            If Not Me.NewStepParent Is Nothing Then
                ' The step parent uses the same name lookup; IsStepParent = True on the queued
                ' record tells the two cases apart.
                Dim StepParent As Node = .ParentModel.NodeFoundFromName(Me.NewStepParent.Name, False, False)
                If Not StepParent Is Nothing Then
                    .NewStepParent = StepParent
                Else
                    Dim MissingNewParentOrStep As New NewParentOrStepParentMissingDuringPaste
                    MissingNewParentOrStep.IsStepParent = True
                    MissingNewParentOrStep.ForPlannedChangeProperties = AsPlannedChangeProperties
                    MissingNewParentOrStep.NameMissed = Me.NewStepParent.Name
                    FUTUREApplication.Instance.PlannedChangesMissingNewParentOrStepAfterPaste.Add(MissingNewParentOrStep)
                End If
            Else
                'Set it to nothing
                .NewStepParent = Nothing
            End If

            ' Values are copied through the target's property setters, so their checks run again.
            ' Out-of-range fractions become unchanged, multipliers are floored, and an
            ' out-of-range UDF fraction or a negative abandonment value throws when the target's
            ' model is not a forecast run.
            .TGLRConstraint = Me.TGLRConstraint
            .OilFractionToStepParent = Me.OilFractionToStepParent
            .WaterFractionToStepParent = Me.WaterFractionToStepParent
            .GasFractionToStepParent = Me.GasFractionToStepParent
            .UdfFractionToStepParent = Me.UdfFractionToStepParent


            .NewTransformationFactors = Me.NewTransformationFactors
            .UseTransformationFactors = Me.UseTransformationFactors
            .OilToOilTransFactor = Me.OilToOilTransFactor
            .OilToGasTransFactor = Me.OilToGasTransFactor
            .OilToWaterTransFactor = Me.OilToWaterTransFactor
            .GasToOilTransFactor = Me.GasToOilTransFactor
            .GasToGasTransFactor = Me.GasToGasTransFactor
            .GasToWaterTransFactor = Me.GasToWaterTransFactor
            .WaterToOilTransFactor = Me.WaterToOilTransFactor
            .WaterToGasTransFactor = Me.WaterToGasTransFactor
            .WaterToWaterTransFactor = Me.WaterToWaterTransFactor

           
            .AbandonmentOilRate = Me.AbandonmentOilRate
            .AbandonmentGasRate = Me.AbandonmentGasRate
            .AbandonmentWaterCut = Me.AbandonmentWaterCut
            .AbandonmentPGOR = Me.AbandonmentPGOR
            .NewUptimeFactor = Me.NewUptimeFactor
            .NewPi = Me.NewPi
            .NewBhp = Me.NewBhp

            .NewThp = Me.NewThp

            ' Reads the source getters, so when the source node is not of base type the target
            ' receives 1 instead of the stored multiplier.
            .ReservesMultiplier = Me.ReservesMultiplier
            .ValueMultiplier = Me.ValueMultiplier
            .GhgMultiplier = Me.GhgMultiplier
            .PowerUsedMultiplier = Me.PowerUsedMultiplier
            .FuelConsumptionMultiplier = Me.FuelConsumptionMultiplier

            .FuelGas_Per_kW = Me.FuelGas_Per_kW
            .FuelOil_Per_kW = Me.FuelOil_Per_kW
            .FuelGasRateConstant = Me.FuelGasRateConstant
            .FuelOilRateConstant = Me.FuelOilRateConstant
            .FlareRateConstant = Me.FlareRateConstant
            .FlareFraction = Me.FlareFraction

            .PipelineId = Me.PipelineId
            ' The id is copied in every case. The pipeline itself is carried across only when the
            ' two databases differ, the id is not blank and the target has no pipeline with that
            ' id; in that case the source database's pipeline is pasted into the target's head
            ' folder.
            If Not Me.PlannedChange.ParentModel.Database.IsSameDatabase(.PlannedChange.ParentModel.Database) Then
                If Trim(Me.PipelineId) <> "" Then
                    If .PlannedChange.ParentModel.Database.DatabasePipelineFromId(Me.PipelineId) Is Nothing Then 'Then Try to add it
                        Me.PlannedChange.ParentModel.Database.DatabasePipelineFromId(Me.PipelineId).Paste(.PlannedChange.ParentModel.Database.HeadFolder)
                    End If
                End If
            End If


        End With
    End Sub

    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)
        ' Matches the TerminationDate setter: the stored date is only used when there is no
        ' implementation work. A null date becomes 1/1/1900.
        If Me.ImplementationWork Is Nothing Then Me.TerminationDate = RemoveDBNullsFromDate(RS.Fields("DateOfChange").Value, #1/1/1900#)

        Dim ActualNewParentNode, ActualNewStepParent As String
        ActualNewParentNode = RemoveDBNullsFromString(RS.Fields("DestinationPlatform").Value, "")
        ' An empty name leaves NewParentNode as it was rather than clearing it, and the step
        ' parent below is handled the same way.
        If ActualNewParentNode <> "" Then Me.NewParentNode = Me.ParentModel.NodeFoundFromName(ActualNewParentNode, True, False)


        ActualNewStepParent = RemoveDBNullsFromString(RS.Fields("NewStepParent").Value, "")
        If ActualNewStepParent <> "" Then Me.NewStepParent = Me.ParentModel.NodeFoundFromName(ActualNewStepParent, True, False)


        ' Because ConstraintDefaultValue is VALUEFORUNCHANGED here, every null constraint column
        ' reads as unchanged.
        Me.MaxWellCount = RemoveDBNulls(RS.Fields("MaxWellCount").Value, ConstraintDefaultValue)
        Me.OilConstraint = RemoveDBNulls(RS.Fields("MaxOilRate").Value, ConstraintDefaultValue)
        Me.WaterConstraint = RemoveDBNulls(RS.Fields("MaxWaterRate").Value, ConstraintDefaultValue)
        Me.LiquidConstraint = RemoveDBNulls(RS.Fields("MaxLiquidRate").Value, ConstraintDefaultValue)
        Me.TotalGasConstraint = RemoveDBNulls(RS.Fields("MaxGasRate").Value, ConstraintDefaultValue)
        Me.LiftGasConstraint = RemoveDBNulls(RS.Fields("MaxLiftGasRate").Value, ConstraintDefaultValue)
        Dim DefaultLiftGasUsedConstraint As Double = ConstraintDefaultValue
        If Me.ParentModel.IsReadingFromDatabaseWithOlderFormat(587) Then DefaultLiftGasUsedConstraint = VALUEFORUNCHANGED 'Versions 7.0.27.0 and before should have 0 which represent the value of the used lift gas constraint NOT set (any string this indicates that the program set an appropriate constraint, such as 0 or the sensible default)
        Me.LiftGasUsedConstraint = RemoveDBNulls(RS.Fields("LiftGasUsedConstraint").Value, DefaultLiftGasUsedConstraint)
        Me.ProdGasConstraint = RemoveDBNulls(RS.Fields("MaxProdGasRate").Value, ConstraintDefaultValue)

        Me.TGLRConstraint = RemoveDBNulls(RS.Fields("GasLiftTargetTGLR").Value, ConstraintDefaultValue)
        Me.CO2FractionConstraint = RemoveDBNulls(RS.Fields("CO2FractionConstraint").Value, ConstraintDefaultValue)
        Me.H2SFractionConstraint = RemoveDBNulls(RS.Fields("H2SFractionConstraint").Value, ConstraintDefaultValue)
        Me.UdfConstraint = RemoveDBNulls(RS.Fields("UdfConstraint").Value, ConstraintDefaultValue)
        Dim DefaultInjectionGasConstraint As Double = ConstraintDefaultValue
        Dim DefaultInjectionWaterConstraint As Double = ConstraintDefaultValue
        ' For older-format rows whose injection columns are null, the injection constraints
        ' default to unchanged on a production network. On other networks they take the total-gas
        ' and water constraints read just above, which is why those two must be read first.
        If Me.ParentModel.IsReadingFromDatabaseWithOlderFormat(570) Then
            If Me.PlannedChange.EntityForModification.AsNode.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                DefaultInjectionGasConstraint = VALUEFORUNCHANGED
                DefaultInjectionWaterConstraint = VALUEFORUNCHANGED
            Else
                DefaultInjectionGasConstraint = Me.TotalGasConstraint
                DefaultInjectionWaterConstraint = Me.WaterConstraint
            End If
        End If
        Me.InjectionGasConstraint = RemoveDBNulls(RS.Fields("InjectionGasConstraint").Value, DefaultInjectionGasConstraint)
        Me.InjectionWaterConstraint = RemoveDBNulls(RS.Fields("InjectionWaterConstraint").Value, DefaultInjectionWaterConstraint)

        Me.PowerSuppliedConstraint = RemoveDBNulls(RS.Fields("PowerConstraint").Value, ConstraintDefaultValue)
        Me.GhgConstraint = RemoveDBNulls(RS.Fields("GhgConstraint").Value, ConstraintDefaultValue)
        Me.WaterCutConstraint = RemoveDBNulls(RS.Fields("WaterCutConstraint").Value, ConstraintDefaultValue)
        Me.TGORConstraint = RemoveDBNulls(RS.Fields("TGORConstraint").Value, ConstraintDefaultValue)
        Me.PGORConstraint = RemoveDBNulls(RS.Fields("PGORConstraint").Value, ConstraintDefaultValue)

        Me.AbandonmentOilRate = RemoveDBNulls(RS.Fields("AbandonmentOilRate").Value, ConstraintDefaultValue)
        Me.AbandonmentGasRate = RemoveDBNulls(RS.Fields("AbandonmentGasRate").Value, ConstraintDefaultValue)
        Me.AbandonmentWaterCut = RemoveDBNulls(RS.Fields("AbandonmentWaterCut").Value, ConstraintDefaultValue)
        Me.AbandonmentPGOR = RemoveDBNulls(RS.Fields("AbandonmentGOR").Value, ConstraintDefaultValue)

        ' Unlike the other fields, a null NewPi reads as 1E+20 and not as ConstraintDefaultValue.
        Me.NewPi = RemoveDBNulls(RS.Fields("NewPi").Value, WellProperties.HIGH_PI)             'This will be amended when saving the data to the database
        ' NewBhp and NewThp fall back to ConstraintDefaultValue, so a null column means unchanged.
        Me.NewBhp = RemoveDBNulls(RS.Fields("NewBhp").Value, ConstraintDefaultValue)
        Me.NewThp = RemoveDBNulls(RS.Fields("NewThp").Value, ConstraintDefaultValue)

        ' Null multipliers read as 1, and the setters then raise any stored value below
        ' MINIMUM_MULTIPLIER to that floor.
        Me.RateMultiplier = RemoveDBNulls(RS.Fields("RateMultiplier").Value, 1)
        Me.ReservesMultiplier = RemoveDBNulls(RS.Fields("ReservesMultiplier").Value, 1)
        Me.ValueMultiplier = RemoveDBNulls(RS.Fields("ValueMultiplier").Value, 1)

        Me.GhgMultiplier = RemoveDBNulls(RS.Fields("GhgMultiplier").Value, 1)
        Me.PowerUsedMultiplier = RemoveDBNulls(RS.Fields("PowerUsedMultiplier").Value, 1)

        Me.FuelConsumptionMultiplier = RemoveDBNulls(RS.Fields("FuelConsumptionMultiplier").Value, 1)



        ' In the current format, null fuel and flare columns read as a real 0. For the older
        ' format checked here they read as unchanged instead.
        Dim DefaultNewConstraints As Double = 0
        If Me.Parentmodel.IsReadingFromDatabaseWithOlderFormat(2) Then DefaultNewConstraints = VALUEFORUNCHANGED 'In version 2 and below of the PlannedChanges the Unchanged value was 0                

        Me.FuelGas_Per_kW = RemoveDBNulls(RS.Fields("FuelGas_Per_kW").Value, DefaultNewConstraints)
        Me.FuelOil_Per_kW = RemoveDBNulls(RS.Fields("FuelOil_Per_kW").Value, DefaultNewConstraints)
        Me.FuelGasRateConstant = RemoveDBNulls(RS.Fields("FuelGasRateConstant").Value, DefaultNewConstraints)
        Me.FuelOilRateConstant = RemoveDBNulls(RS.Fields("FuelOilRateConstant").Value, DefaultNewConstraints)
        Me.FlareRateConstant = RemoveDBNulls(RS.Fields("FlareRateConstant").Value, DefaultNewConstraints)
        Me.FlareFraction = RemoveDBNulls(RS.Fields("FlareFraction").Value, DefaultNewConstraints)

        Dim NewCarryThroughFactors As Boolean
        ' Rows where this flag is null or False are handled by setting all four fractions to
        ' unchanged; their carry-through columns are not read.
        NewCarryThroughFactors = RemoveDBNullsFromBoolean(RS.Fields("NewCarryThroughFactors").Value, False)

        If Not NewCarryThroughFactors Then
            'This is a pre-9.2.4.0
            Me.OilFractionToStepParent = VALUEFORUNCHANGED
            Me.WaterFractionToStepParent = VALUEFORUNCHANGED
            Me.GasFractionToStepParent = VALUEFORUNCHANGED
            Me.UdfFractionToStepParent = VALUEFORUNCHANGED
        Else

            ' The columns hold 1 minus the fraction sent to the step parent, and
            ' ConvertSplitFraction reverses this. For example, a stored 0.3 gives a fraction of
            ' 0.7, and a null column defaults to 1, giving a fraction of 0.
            Me.OilFractionToStepParent = ConvertSplitFraction(RemoveDBNulls(RS.Fields("OilCarryThroughFactor").Value, 1))
            Me.WaterFractionToStepParent = ConvertSplitFraction(RemoveDBNulls(RS.Fields("WaterCarryThroughFactor").Value, 1))
            Me.GasFractionToStepParent = ConvertSplitFraction(RemoveDBNulls(RS.Fields("GasCarryThroughFactor").Value, 1))
            Me.UdfFractionToStepParent = ConvertSplitFraction(RemoveDBNulls(RS.Fields("UdfCarryThroughFactor").Value, 1))
        End If


        Me.NewUptimeFactor = RemoveDBNulls(RS.Fields("NewUptime").Value, VALUEFORUNCHANGED)

        Me.PipelineId = RemoveDBNullsFromString(RS.Fields("PipelineTable").Value, "")
        Me.NewTransformationFactors = RemoveDBNullsFromBoolean(RS.Fields("NewTransformationFactors").Value, False)
        Me.UseTransformationFactors = RemoveDBNullsFromBoolean(RS.Fields("UseTransformationFactors").Value, False)
        ' Null factors fall back to the identity matrix, matching the field initializers.
        Me.OilToOilTransFactor = RemoveDBNulls(RS.Fields("OilToOilTransFactor").Value, 1)
        Me.OilToGasTransFactor = RemoveDBNulls(RS.Fields("OilToGasTransFactor").Value, 0)
        Me.OilToWaterTransFactor = RemoveDBNulls(RS.Fields("OilToWaterTransFactor").Value, 0)
        Me.GasToOilTransFactor = RemoveDBNulls(RS.Fields("GasToOilTransFactor").Value, 0)
        Me.GasToGasTransFactor = RemoveDBNulls(RS.Fields("GasToGasTransFactor").Value, 1)
        Me.GasToWaterTransFactor = RemoveDBNulls(RS.Fields("GasToWaterTransFactor").Value, 0)
        Me.WaterToOilTransFactor = RemoveDBNulls(RS.Fields("WaterToOilTransFactor").Value, 0)
        Me.WaterToGasTransFactor = RemoveDBNulls(RS.Fields("WaterToGasTransFactor").Value, 0)
        Me.WaterToWaterTransFactor = RemoveDBNulls(RS.Fields("WaterToWaterTransFactor").Value, 1)

        'Set the repeat dates
        If IsDBNull(RS.Fields("RepeatEveryNTimeSteps").Value) Then
            ' When the step-count column is null, the interval and unit are read directly, and a
            ' null interval becomes NaN. A null unit reads as Month. Text that is not a
            ' DateInterval name leaves RepeatTimeUnit at the enum's default value, because
            ' TryParse writes its result back through the ByRef argument even when parsing fails.
            Me.RepeatInterval = RemoveDBNulls(RS.Fields("RepeatInterval").Value, Double.NaN)
            [Enum].TryParse(Of DateInterval)(RemoveDBNullsFromString(RS.Fields("RepeatTimeUnit").Value, "Month"), Me.RepeatTimeUnit)
        Else
            Dim NRepeatEveryNTimeSteps As Integer
            NRepeatEveryNTimeSteps = RemoveDBNullsFromInteger(RS.Fields("RepeatEveryNTimeSteps").Value, 0)
            ' A step count is turned into an interval in the unit of the first time-step
            ' specification: for example, 3 steps with a primary length of 2 give a RepeatInterval
            ' of 6. A count of 0, or a null that reads as 0, leaves both repeat properties as they
            ' were.
            If NRepeatEveryNTimeSteps > 0 Then
                Me.RepeatTimeUnit = Me.ParentModel.TimeSteps.Specifications(0).StepLengthUnit()
                Me.RepeatInterval = NRepeatEveryNTimeSteps * Me.ParentModel.TimeSteps.Specifications(0).PrimaryStepLength
            End If
        End If
        Me.HasRepeatEndDate = RemoveDBNullsFromBoolean(RS.Fields("HasRepeatEndDate").Value, False)
        ' A null end date reads as 1/1/1900, and a null HasRepeatEndDate reads as False.
        Me.RepeatEndDate = RemoveDBNullsFromDate(RS.Fields("RepeatEndDate").Value, #1/1/1900#)
        Me.Cost = RemoveDBNulls(RS.Fields("Cost").Value, ConstraintDefaultValue)
        Dim ReadCompletionLinkage As String = RemoveDBNullsFromString(RS.Fields("CompletionLinkage").Value, LinkageToGroup.ToGroupEnd.ToString)
        ' Enum.Parse throws on text that is not a LinkageToGroup name; only a null column falls
        ' back to ToGroupEnd.
        Me.CompletionLinkage = CType([Enum].Parse(GetType(LinkageToGroup), ReadCompletionLinkage), LinkageToGroup)

        Me.CompletionLag = RemoveDBNulls(RS.Fields("CompletionLag").Value, 0R)
    End Sub

    Friend Shared Function ConvertSplitFraction(ByVal FractionToOne As Double) As Double
        ' The sentinel passes through unchanged, and any other value x maps to 1 - x. Applying the
        ' function twice gives back the input, so the same function converts in both directions
        ' between stored carry-through factors and fractions to the step parent.
        If FractionToOne = VALUEFORUNCHANGED Then Return VALUEFORUNCHANGED
        Return 1 - FractionToOne
    End Function

    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        ' Writes each setting into a column declared by GetSqlInsertion. Some names differ from
        ' the properties, for example DestinationPlatform for NewParentNode, GasLiftTargetTGLR for
        ' TGLRConstraint, AbandonmentGOR for AbandonmentPGOR and PipelineTable for PipelineId, and
        ' ReadPropertiesFromRecordSet reads them back under the same column names.
        With SharedSqlInsertion
            .ChangeValue("NameOfChange", Me.PlannedChange.Name)
            .ChangeValue("DateOfChange", Me.TerminationDate)
            ' Node references are saved as names, with an empty string for none; on reading, an
            ' empty name leaves the reference unchanged.
            If Not Me.NewParentNode Is Nothing Then
                .ChangeValue("DestinationPlatform", Me.NewParentNode.Name)
            Else
                .ChangeValue("DestinationPlatform", "")
            End If

            If Not Me.NewStepParent Is Nothing Then
                .ChangeValue("NewStepParent", Me.NewStepParent.Name)
            Else
                .ChangeValue("NewStepParent", "")
            End If

            .ChangeValue("NewUptime", Me.NewUptimeFactor)
            .ChangeValue("MaxWellCount", Me.MaxWellCount)
            .ChangeValue("MaxOilRate", Me.OilConstraint)
            .ChangeValue("MaxWaterRate", Me.WaterConstraint)
            .ChangeValue("MaxLiquidRate", Me.LiquidConstraint)
            .ChangeValue("MaxGasRate", Me.TotalGasConstraint)
            .ChangeValue("MaxLiftGasRate", Me.LiftGasConstraint)
            .ChangeValue("LiftGasUsedConstraint", Me.LiftGasUsedConstraint) 'Only in databases 7.0.27.0 or later        
            .ChangeValue("MaxProdGasRate", Me.ProdGasConstraint)
            .ChangeValue("UdfConstraint", Me.UdfConstraint)
            .ChangeValue("WaterCutConstraint", Me.WaterCutConstraint)
            .ChangeValue("TGORConstraint", Me.TGORConstraint)
            .ChangeValue("PGORConstraint", Me.PGORConstraint)
            .ChangeValue("CO2FractionConstraint", Me.CO2FractionConstraint)
            .ChangeValue("H2SFractionConstraint", Me.H2SFractionConstraint)

            .ChangeValue("InjectionGasConstraint", Me.InjectionGasConstraint)
            .ChangeValue("InjectionWaterConstraint", Me.InjectionWaterConstraint)

            .ChangeValue("PowerConstraint", Me.PowerSuppliedConstraint)
            .ChangeValue("GhgConstraint", Me.GhgConstraint)

            .ChangeValue("AbandonmentOilRate", Me.AbandonmentOilRate)
            .ChangeValue("AbandonmentGasRate", Me.AbandonmentGasRate)
            .ChangeValue("AbandonmentWaterCut", Me.AbandonmentWaterCut)
            .ChangeValue("AbandonmentGOR", Me.AbandonmentPGOR)

            .ChangeValue("GasLiftTargetTGLR", Me.TGLRConstraint)

            .ChangeValue("NewPi", Me.NewPi)
            .ChangeValue("NewBhp", Me.NewBhp)
            .ChangeValue("NewThp", Me.NewThp)

            .ChangeValue("RateMultiplier", Me.RateMultiplier)
            .ChangeValue("ReservesMultiplier", Me.ReservesMultiplier)
            .ChangeValue("ValueMultiplier", Me.ValueMultiplier)
            .ChangeValue("GhgMultiplier", Me.GhgMultiplier)
            .ChangeValue("PowerUsedMultiplier", Me.PowerUsedMultiplier)
            .ChangeValue("FuelConsumptionMultiplier", Me.FuelConsumptionMultiplier)


            .ChangeValue("FuelGas_Per_kW", Me.FuelGas_Per_kW)
            .ChangeValue("FuelOil_Per_kW", Me.FuelOil_Per_kW)
            .ChangeValue("FuelGasRateConstant", Me.FuelGasRateConstant)
            .ChangeValue("FuelOilRateConstant", Me.FuelOilRateConstant)
            .ChangeValue("FlareRateConstant", Me.FlareRateConstant)
            .ChangeValue("FlareFraction", Me.FlareFraction)

            ' The flag is written as True on every save, so rows saved here are read back through
            ' the carry-through branch of ReadPropertiesFromRecordSet, with each fraction stored
            ' as 1 minus its value.
            .ChangeValue("NewCarryThroughFactors", True)
            .ChangeValue("OilCarryThroughFactor", ConvertSplitFraction(Me.OilFractionToStepParent))
            .ChangeValue("WaterCarryThroughFactor", ConvertSplitFraction(Me.WaterFractionToStepParent))
            .ChangeValue("GasCarryThroughFactor", ConvertSplitFraction(Me.GasFractionToStepParent))
            .ChangeValue("UdfCarryThroughFactor", ConvertSplitFraction(Me.UdfFractionToStepParent))


            .ChangeValue("PipelineTable", Me.PipelineId)
            .ChangeValue("NewTransformationFactors", Me.NewTransformationFactors)
            .ChangeValue("UseTransformationFactors", Me.UseTransformationFactors)
            .ChangeValue("OilToOilTransFactor", Me.OilToOilTransFactor)
            .ChangeValue("OilToGasTransFactor", Me.OilToGasTransFactor)
            .ChangeValue("OilToWaterTransFactor", Me.OilToWaterTransFactor)
            .ChangeValue("GasToOilTransFactor", Me.GasToOilTransFactor)
            .ChangeValue("GasToGasTransFactor", Me.GasToGasTransFactor)
            .ChangeValue("GasToWaterTransFactor", Me.GasToWaterTransFactor)
            .ChangeValue("WaterToOilTransFactor", Me.WaterToOilTransFactor)
            .ChangeValue("WaterToGasTransFactor", Me.WaterToGasTransFactor)
            .ChangeValue("WaterToWaterTransFactor", Me.WaterToWaterTransFactor)
            .ChangeValue("RepeatInterval", Me.RepeatInterval)
            .ChangeValue("RepeatTimeUnit", Me.RepeatTimeUnit)
            .ChangeValue("HasRepeatEndDate", Me.HasRepeatEndDate)
            .ChangeValue("RepeatEndDate", Me.RepeatEndDate)
            .ChangeValue("Cost", Me.Cost)
            ' CompletionLinkage is written as its name, which the read side turns back into the
            ' enum with Enum.Parse.
            .ChangeValue("CompletionLinkage", Me.CompletionLinkage.ToString)
            .ChangeValue("CompletionLag", Me.CompletionLag)
        End With
    End Sub
    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
        ' Declares the GUIPlannedChanges columns with their types and initial values. Each column
        ' that WritePropertiesToSqlInsertion sets is declared here, and Run is declared but not
        ' filled by that method.
        Dim SqlIns As New SqlInsertion(Database)
        With SqlIns
            .TableName = "GUIPlannedChanges"
            .AddField("Run", Nothing, FutureDataType.ftString)
            .AddField("NameOfChange", Nothing, FutureDataType.ftString)
            .AddField("DateOfChange", Nothing, FutureDataType.ftDate)
            .AddField("DestinationPlatform", Nothing, FutureDataType.ftString)
            .AddField("NewStepParent", Nothing, FutureDataType.ftString)
            .AddField("NewUptime", Nothing, FutureDataType.ftdouble)
            .AddField("MaxWellCount", Nothing, FutureDataType.ftdouble)
            .AddField("MaxOilRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxWaterRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxLiquidRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxGasRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxLiftGasRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxProdGasRate", Nothing, FutureDataType.ftdouble)
            .AddField("LiftGasUsedConstraint", Nothing, FutureDataType.ftdouble)

            .AddField("UdfConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("WaterCutConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("TGORConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("PGORConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("CO2FractionConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("H2SFractionConstraint", Nothing, FutureDataType.ftdouble)

            .AddField("InjectionGasConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("InjectionWaterConstraint", Nothing, FutureDataType.ftdouble)

            .AddField("PowerConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("GhgConstraint", Nothing, FutureDataType.ftdouble)

            .AddField("AbandonmentOilRate", Nothing, FutureDataType.ftdouble)
            .AddField("AbandonmentGasRate", Nothing, FutureDataType.ftdouble)
            .AddField("AbandonmentWaterCut", Nothing, FutureDataType.ftdouble)
            .AddField("AbandonmentGOR", Nothing, FutureDataType.ftdouble)

            .AddField("GasLiftTargetTGLR", Nothing, FutureDataType.ftdouble)

            .AddField("NewPi", Nothing, FutureDataType.ftdouble)
            .AddField("NewBhp", Nothing, FutureDataType.ftdouble)
            .AddField("NewThp", Nothing, FutureDataType.ftdouble)

            .AddField("RateMultiplier", Nothing, FutureDataType.ftdouble)
            .AddField("ReservesMultiplier", Nothing, FutureDataType.ftdouble)
            .AddField("ValueMultiplier", Nothing, FutureDataType.ftdouble)
            .AddField("GhgMultiplier", Nothing, FutureDataType.ftdouble)
            .AddField("PowerUsedMultiplier", Nothing, FutureDataType.ftdouble)
            .AddField("FuelConsumptionMultiplier", Nothing, FutureDataType.ftdouble)
            .AddField("FuelGas_Per_kW", Nothing, FutureDataType.ftdouble)
            .AddField("FuelOil_Per_kW", Nothing, FutureDataType.ftdouble)
            .AddField("FuelGasRateConstant", Nothing, FutureDataType.ftdouble)
            .AddField("FuelOilRateConstant", Nothing, FutureDataType.ftdouble)
            .AddField("FlareRateConstant", Nothing, FutureDataType.ftdouble)
            .AddField("FlareFraction", Nothing, FutureDataType.ftdouble)

            ' This is the only field declared with an initial value other than Nothing, True,
            ' which matches what WritePropertiesToSqlInsertion writes.
            .AddField("NewCarryThroughFactors", True, FutureDataType.ftBoolean)
            .AddField("OilCarryThroughFactor", Nothing, FutureDataType.ftdouble)
            .AddField("WaterCarryThroughFactor", Nothing, FutureDataType.ftdouble)
            .AddField("GasCarryThroughFactor", Nothing, FutureDataType.ftdouble)
            .AddField("UdfCarryThroughFactor", Nothing, FutureDataType.ftdouble)


            .AddField("PipelineTable", Nothing, FutureDataType.ftString)
            .AddField("NewTransformationFactors", Nothing, FutureDataType.ftBoolean)
            .AddField("UseTransformationFactors", Nothing, FutureDataType.ftBoolean)
            .AddField("OilToOilTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("OilToGasTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("OilToWaterTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("GasToOilTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("GasToGasTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("GasToWaterTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("WaterToOilTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("WaterToGasTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("WaterToWaterTransFactor", Nothing, FutureDataType.ftdouble)

            .AddField("RepeatInterval", Nothing, FutureDataType.ftdouble)
            .AddField("RepeatTimeUnit", Nothing, FutureDataType.ftString)
            .AddField("HasRepeatEndDate", Nothing, FutureDataType.ftBoolean)
            .AddField("RepeatEndDate", Nothing, FutureDataType.ftDate)

            .AddField("Cost", Nothing, FutureDataType.ftdouble)
            .AddField("CompletionLinkage", Nothing, FutureDataType.ftString)
            .AddField("CompletionLag", Nothing, FutureDataType.ftString)
        End With

        Return SqlIns
    End Function

    Friend Overrides Sub Delete()
        'Do any other things required and then run the base Delete method
        Me.m_NewParentNode = Nothing
        Me.m_NewStepParent = Nothing
        ' Both node references are dropped before the base deletion runs, so this object no longer
        ' holds the parent or step-parent node.
        MyBase.Delete()
    End Sub

    'This is just shared between the Base and the truncation point
    Public Class NewParentOrStepParentMissingDuringPaste
        ''' <summary>
        ''' CopySettingsTo fills this record when a parent or step-parent name has no match in the
        ''' target model. It keeps the instance pasted into, the name that was not found, and which
        ''' of the two references it was.
        ''' </summary>
        Public ForPlannedChangeProperties As PlannedChangeProperties
        Public NameMissed As String
        Public IsStepParent As Boolean = False
    End Class

#End Region

End Class
