' A Curb is a modification that limits an entity's rates between an implementation date and a
' termination date, with the dates and limits held per scenario in CurbProperties. During a
' forecast run, IsActiveInCurrentForecastSolution and WouldStartInThisCalculationStep use those
' dates to decide whether the curb applies at the current step. SetUpRateConstraintsIfNecessary
' turns each set limit into a less-than-or-equal constraint for the flow-and-pressure calculation.
' SetUpDurationsDistribution builds a distribution of curb durations across probabilistic
' scenarios for stochastic use.
Option Explicit On

Imports System.ComponentModel

Public Class Curb
    Inherits FUTURES.Core.Modification

#Region " Class-level variables "
    ''' <summary>
    ''' When False, the curb is excluded from stochastic start calculations.
    ''' </summary>
    Private m_InStochasticDurations As Boolean = True
    ''' <summary>
    ''' Set only by SetUpDurationsDistribution. It is Nothing until that call succeeds, and again
    ''' after any failed attempt.
    ''' </summary>
    Private m_DurationsDistribution As RandomVariable
    Private m_CountOfRepeats As Integer = 0
#End Region


#Region "Class Initialize and Terminate"
    Public Sub New()

        Me.m_UsesAutomaticSchema = True

    End Sub

    Public Sub New(ByVal ParentModel As Model, ByVal NameOfCurb As String)
        MyBase.New(ParentModel, NameOfCurb)

        Me.m_UsesAutomaticSchema = True

    End Sub

#End Region


    Public Property InStochasticDurations() As Boolean
        Get
            Return m_InStochasticDurations
        End Get
        Set(ByVal Value As Boolean)
            m_InStochasticDurations = Value
        End Set
    End Property

    ''' <summary>
    ''' Both the base's test and InStochasticDurations must hold.
    ''' </summary>
    Friend Overrides ReadOnly Property IsSuitableForStochasticStartCalculation() As Boolean
        Get
            Return MyBase.IsSuitableForStochasticStartCalculation And Me.InStochasticDurations
        End Get
    End Property

    Friend ReadOnly Property DurationDistribution() As RandomVariable
        Get
            Return m_DurationsDistribution
        End Get
    End Property

    ''' <summary>
    ''' Collects one duration per scenario, in days from implementation to termination, paired with
    ''' that scenario's durations probability, then fits a trapezium distribution through those CDF
    ''' points. Scenarios come from the forecast run's parent model in order of increasing
    ''' probability, so the probabilities array is ascending.
    ''' </summary>
    Friend Function SetUpDurationsDistribution() As Boolean
        'Returns True if succeeds; False otherwise.
        m_DurationsDistribution = Nothing
        Dim NewDistn As New RandomVariable

        Dim OrderedProbabilisticScenarios As List(Of Scenario) = Me.ParentModel.MeAsForecastRun.ParentModel.ScenariosInOrderOfIncreasingDurationsProbability
        Dim NrScenarios As Integer = OrderedProbabilisticScenarios.Count
        Dim DurationVals(NrScenarios - 1), DurationsProbabilities(NrScenarios - 1) As Double
        Dim ScenIndex As Integer = -1

        For Each Scen As Scenario In OrderedProbabilisticScenarios
            ScenIndex += 1
            With CType(Me.ForecastProperties(Scen), CurbProperties)
                ' For example, an implementation date 90 days before the termination date gives a
                ' duration of 90.
                DurationVals(ScenIndex) = (.TerminationDate - .ImplementationDate).TotalDays
                DurationsProbabilities(ScenIndex) = Scen.DurationsProbability
            End With

        Next

        ' A failed fit, or a NaN mean or SD below, is logged against this curb and returns False,
        ' leaving no distribution.
        Try
            NewDistn.DefineTrapeziumFromPointsInCDF(DurationVals, DurationsProbabilities)
        Catch ex As Exception
            Dim NewEntry As New LogEntry()
            NewEntry.AboutEntity = Me
            NewEntry.EntryType = LogEntryTypes.Calculation_Warning
            NewEntry.TextOfEntry = "Error in Curb durations distribution. Details = " & ex.Message
            NewEntry.WriteAndClear()
            Return False
        End Try

        If Double.IsNaN(NewDistn.Mean) Or Double.IsNaN(NewDistn.SD) Then
            Dim NewEntry As New LogEntry()
            NewEntry.AboutEntity = Me
            NewEntry.EntryType = LogEntryTypes.Calculation_Warning
            NewEntry.TextOfEntry = "Error in Curb durations distribution. "
            NewEntry.WriteAndClear()
            Return False
        End If

        m_DurationsDistribution = NewDistn
        Return True

    End Function

    ''' <summary>
    ''' The base copies the shared settings first. AnotherEntity must be a Curb, or the DirectCast
    ''' throws.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)

        DirectCast(AnotherEntity, Curb).InStochasticDurations = Me.InStochasticDurations

    End Sub

    ''' <summary>
    ''' Adds the termination date from the first scenario's settings, as EndDate, to the row that
    ''' the base prepares.
    ''' </summary>
    Protected Overrides Function GetSqlInsertStringForWriteImpactToDb() As SqlInsertion
        Dim MySqlInsertion As SqlInsertion = MyBase.GetSqlInsertStringForWriteImpactToDb

        MySqlInsertion.AddField("EndDate", Me.ForecastProperties.TerminationDate, FutureDataType.ftDate)

        Return MySqlInsertion
    End Function

    ''' <summary>
    ''' The curb is active over a half-open window: from implementation (inclusive) to termination
    ''' (exclusive). While the curb's own impact is being calculated, the inclusion flag is
    ''' inverted, so that run sees the opposite of the normal forecast.
    ''' </summary>
    Public ReadOnly Property IsActiveInCurrentForecastSolution() As Boolean
        Get
            Dim CurrentTime As DateTime = Me.ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep()
            If (Me.ForecastProperties.ImplementationDate <= CurrentTime) And (Me.ForecastProperties.TerminationDate > CurrentTime) Then
                If Me.IsInCalculationOfMyImpact Then
                    Return Not Me.IsIncludedInForecast
                Else
                    Return Me.IsIncludedInForecast
                End If
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Adds constraints only when NodeForModification is Nothing. Each limit that is not NaN
    ''' becomes one "rate ≤ limit" constraint on the modified entity's matching rate expression; NaN
    ''' means no limit.
    ''' </summary>
    Friend Sub SetUpRateConstraintsIfNecessary()

        If Me.NodeForModification Is Nothing Then
            '
            '   If the Curb is attached to a well, we do not need to add any rate constraints because these come directly from the WellProperties.
            '
            If Me.EntityForModification.GetType Is GetType(FUTURES.Core.Project) Then
                If Not CType(Me.EntityForModification, Project).IncludedInForecast() Then Exit Sub
            End If

            If Me.EntityForModification.GetType Is GetType(FUTURES.Core.ProjectGroup) Then
                If Not CType(Me.EntityForModification, ProjectGroup).IncludedInForecast() Then Exit Sub
            End If

            Dim NewConstraint As Constraint
            Dim ConstraintValue As Double

            ' Liquid is oil plus water, each with a coefficient of 1.
            ConstraintValue = Me.ForecastProperties.LiquidConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max liquid rate"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.Oil)
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.Water)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ConstraintValue = Me.ForecastProperties.OilConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max oil rate"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.Oil)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ConstraintValue = Me.ForecastProperties.WaterConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max water rate"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.Water)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ConstraintValue = Me.ForecastProperties.LiftGasConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max lift-gas rate"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.LiftGas)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ' The lift-gas-used limit applies only to entities that are not well-based.
            If Not Me.EntityForModification.IsWellBased Then
                ConstraintValue = Me.ForecastProperties.LiftGasUsedConstraint
                If Not Double.IsNaN(ConstraintValue) Then
                    NewConstraint = New Constraint(Me.EntityForModification)
                    NewConstraint.Name = Me.Name & " max lift-gas used rate"
                    NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.LiftGasUsed)
                    NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                    NewConstraint.ValueofConstraint = ConstraintValue
                    ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
                End If
            End If

            ConstraintValue = Me.ForecastProperties.TotalGasConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max total gas rate"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.TotalGas)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ConstraintValue = Me.ForecastProperties.ProdGasConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max produced gas rate"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.ProducedGas)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ConstraintValue = Me.ForecastProperties.UdfConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max user-defined rate"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.UserDefinedFluid)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ConstraintValue = Me.ForecastProperties.InjectionWaterConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max water injection rate"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.InjectionWater)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ConstraintValue = Me.ForecastProperties.InjectionGasConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max gas injection rate"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.InjectionGas)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ConstraintValue = Me.ForecastProperties.PowerSuppliedConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max power supplied"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.PowerSupplied)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

            ConstraintValue = Me.ForecastProperties.GhgConstraint
            If Not Double.IsNaN(ConstraintValue) Then
                NewConstraint = New Constraint(Me.EntityForModification)
                NewConstraint.Name = Me.Name & " max GHG emissions"
                NewConstraint.ConstraintFunction.AddLinearExpression(1, Me.EntityForModification.RateExpressions.GHG)
                NewConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                NewConstraint.ValueofConstraint = ConstraintValue
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewConstraint)
            End If

        End If
    End Sub


    ''' <summary>
    ''' A curb starts only if it will still be running one minimum time step after the start of this
    ''' step. For example, with a step starting at day 0, a one-day minimum and termination half a
    ''' day later, the curb does not start.
    ''' </summary>
    Friend Overrides ReadOnly Property WouldStartInThisCalculationStep() As Boolean
        Get
            If MyBase.WouldStartInThisCalculationStep And (Me.ForecastProperties.TerminationDate > Me.ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep() + Me.ParentModel.MeAsForecastRun.MinimumTimeStep) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    ''' <summary>
    ''' Accepts any entity with a profile, looked up by name; the getter returns an empty string
    ''' when no entity is set.
    ''' </summary>
    Public Property NameOfNode() As String
        Get

            If Not (Me.EntityForModification Is Nothing) Then
                Return Me.EntityForModification.Name
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Me.EntityForModification = Me.ParentModel.EntityWithProfileFoundFromName(Value)
        End Set
    End Property

    Friend Overrides ReadOnly Property CollectionOfParentModel() As System.Collections.IList
        Get
            Return Me.ParentModel.Curbs
        End Get
    End Property

    ''' <summary>
    ''' These two overrides keep the Curbs lists of the old and new parent nodes in step with this
    ''' curb.
    ''' </summary>
    Protected Overrides Sub RemoveMeFromCollection(ByVal OfOldParentNode As Node)
        OfOldParentNode.Curbs.Remove(Me)
    End Sub

    Protected Overrides Sub AddMeToCollection(ByVal OfNewParentNode As Node)
        OfNewParentNode.Curbs.Add(Me)
    End Sub

    Friend Overrides Function AddNewScenarioEntity(ByVal ParentScenario As Scenario) As EntityInScenario
        Return New CurbProperties(ParentScenario, Me)
    End Function

    ''' <summary>
    ''' Pasting is allowed only onto entities with a forecast profile that are not themselves
    ''' modifications; Nothing is refused.
    ''' </summary>
    Public Overrides Function IsValidForPaste(ByVal Destination As EntityInModel) As Boolean

        If Destination Is Nothing Then Return False

        Return TypeOf Destination Is EntityInModelWithForecastProfile And Not TypeOf Destination Is Modification

    End Function

    ''' <summary>
    ''' Settings of the first scenario entity.
    ''' </summary>
    Public ReadOnly Property ForecastProperties() As CurbProperties
        Get
            Return Me.ScenarioEntities(0)
        End Get
    End Property

    ''' <summary>
    ''' Unlike NameOfNode, this setter accepts only nodes, and it throws when the name finds none,
    ''' leaving the current entity unchanged.
    ''' </summary>
    Friend Property NameOfParentNode() As String
        Get
            Return EntityForModification.Name
        End Get
        Set(ByVal Value As String)
            Dim ParentNode As Node = ParentModel.NodeFoundFromName(Value, True, False)

            If ParentNode Is Nothing Then
                Throw New ApplicationException("Cannot find the node '" & Value & "' which is specified as the ParentNode of the Curb '" & Name & "'. ")
            Else
                EntityForModification = ParentNode
            End If
        End Set
    End Property

End Class
