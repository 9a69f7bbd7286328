''' <summary>
''' Type of activity which impacts on a single node or well.
''' </summary>
Public MustInherit Class Activity
    Inherits ActivityBase

    ''' <summary>
    ''' If the activity is part of a group this identifies it. If the activity is part of a group
    ''' then <me></me> is added to the group activities collection in the setter.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ActivityGroup As ActivityGroup

    ''' <summary>
    ''' Hydrocarbon production loss attributable to this impact directly measured by the model
    ''' </summary>
    ''' <remarks></remarks>
    Public Impacts As New List(Of DoubleFluidSet)

    ''' <summary>
    ''' <para>
    ''' Identifies whether the change is overwritten by planned changes 
    ''' </para>
    ''' </summary>
    ''' <remarks>Only relevant when the activity is an impact of the group when in a forecast run</remarks>
    Friend IsOverwrittenPlannedChange As Boolean = False

    ''' <summary>
    ''' Filled by TakeNoteOfReferenceNodesProduction with one tagged entry per sales point. It is
    ''' never cleared here, so a second call appends a second set.
    ''' </summary>
    Friend ReferenceEntitiesCalDayRatesForImpactCalc As New List(Of DoubleFluidSet)

    ''' <summary>
    ''' Called during forecast. Set true if this activity is being modelled for the purposes of
    ''' calculating the impact for it. This must be held as an optional argument can be false when
    ''' the entity is full modelled.
    ''' </summary>
    ''' <remarks></remarks>
    Friend IsInCalculationOfMyImpact As Boolean

    Private m_OmitFromImpactReport As Boolean = False

    ''' <summary>
    ''' The entity to which the activity is applied (node or well)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride ReadOnly Property EntityActedOn() As EntityInModelWithForecastProfile

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal ParentRun As Model, ByVal NameOfChange As String)
        MyBase.New(ParentRun, NameOfChange)
    End Sub

    Property OmitFromImpactReport() As Boolean
        Get
            Return m_OmitFromImpactReport
        End Get
        Set(ByVal value As Boolean)
            m_OmitFromImpactReport = value
        End Set
    End Property

    ''' <summary>
    ''' A grouped activity never gets its own stochastic start. Only ungrouped activities qualify,
    ''' and they must also pass the base rules.
    ''' </summary>
    Friend Overrides ReadOnly Property IsSuitableForStochasticStartCalculation() As Boolean
        Get
            Return MyBase.IsSuitableForStochasticStartCalculation And ActivityGroup Is Nothing
        End Get
    End Property

    Protected Overrides Sub Delete_EntitySpecific()
        MyBase.Delete_EntitySpecific()
        ' Going through the property removes this activity from the group's Activities list as
        ' well as clearing the link.
        ActivityGroup = Nothing
    End Sub


    ''' <summary>
    ''' The group to which this change belongs. 
    ''' </summary>
    ''' <value>A group can be nothing which means the change does not belong to a group. 
    ''' When this setter is called existing values are removed from the old group's and new
    ''' group's list of activities held in the ChangeGroup.Changes collection. </value>
    ''' <returns>Group of which the change is part of. Nothing if not part of a group </returns>
    ''' <remarks></remarks>
    Public Overloads Property ActivityGroup() As ActivityGroup
        Get
            Return m_ActivityGroup
        End Get
        Set(ByVal value As ActivityGroup)
            ' Assigning the group it already has does nothing, so the activity is never listed
            ' twice in one group's Activities.
            If value Is m_ActivityGroup = False Then
                If m_ActivityGroup IsNot Nothing Then
                    m_ActivityGroup.Activities.Remove(Me)
                End If
                ' Read Project before m_ActivityGroup changes. While grouped, Project returns the
                ' group's project, so this captures the project in effect before the move.
                Dim oldProject As Project = Project
                m_ActivityGroup = value
                If m_ActivityGroup IsNot Nothing Then
                    m_ActivityGroup.Activities.Add(Me)
                    ' A new group with no project adopts the one in effect before the move. A
                    ' group that already has a project keeps it, and this activity then reports
                    ' that project instead of its own.
                    If m_ActivityGroup.Project Is Nothing Then
                        m_ActivityGroup.Project = oldProject
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Project - this is the same as the parent activity group or else the setting belonging to the 
    ''' individual event (which can be nothing)
    ''' </summary>
    ''' <value>Project</value>
    ''' <returns>Project</returns>
    ''' <remarks></remarks>
    Overrides Property Project() As Project
        Get
            ' While grouped, the activity's own stored project is ignored but kept. Setting
            ' Project while grouped writes that stored value, which only shows once the group is
            ' cleared.
            If ActivityGroup Is Nothing Then
                Return MyBase.Project
            Else
                Return ActivityGroup.Project
            End If
        End Get
        Set(ByVal value As Project)
            MyBase.Project = value
        End Set
    End Property

    ''' <summary>
    ''' Returns true if the event is suitable for assigning to a work sequence.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overridable ReadOnly Property IsAssignableToAnActivityGroup() As Boolean
        Get
            Dim ChangeIsAssignable As Boolean = True
            ' Only Working activities with no group qualify, and only if no scenario has given
            ' them an implementation work item.
            If ApprovalStatus <> ApprovalStates.Working Or ActivityGroup IsNot Nothing Then
                ChangeIsAssignable = False
            Else
                For Each prop As ActivityProperties In ScenarioEntities
                    If prop.ImplementationWork IsNot Nothing Then
                        ChangeIsAssignable = False
                        Exit For
                    End If
                Next
            End If
            Return ChangeIsAssignable
        End Get
    End Property

    ''' <summary>
    ''' Name of the associated activity group (or &quot;None&quot; if activity does not have a group).
    ''' </summary>
    ''' <value>Name of the associated activity group, which may be the zero length string.</value>
    ''' <returns>Name of the associated activity group (or &quot;None&quot; if activity does not have a group).</returns>
    ''' <remarks></remarks>
    Public Property ActivityGroupName() As String
        Get
            If m_ActivityGroup IsNot Nothing Then
                Return m_ActivityGroup.Name
            Else
                ' This sentinel string stands for no group. The setter maps it back to Nothing, so
                ' get and set round-trip.
                Return "{EE06C4D4-3DC5-4FE2-9049-A841F683A5EF}"
            End If
        End Get
        Set(ByVal value As String)
            ' Blank or whitespace is treated the same as the sentinel and clears the group.
            If String.IsNullOrWhiteSpace(value) Or value = "{EE06C4D4-3DC5-4FE2-9049-A841F683A5EF}" Then
                ActivityGroup = Nothing
            Else
                ActivityGroup = ParentModel.ActivityGroupFoundFromName(value, True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copy all relevant settings held in this activty to another activity but
    ''' NOT Name, number or identifier.
    ''' Note: if AnotherEntity is not of this entity's type then Nothing will be returned.
    ''' </summary>
    ''' <param name="AnotherEntity">Another entity to which settings must be copied</param>
    ''' <remarks></remarks>
    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        ' The assignment casts, so an AnotherEntity that is not an Activity raises an
        ' InvalidCastException.
        Dim actv As Activity = AnotherEntity
        ' The group is resolved by name in the target's model. It is assigned before the base
        ' copy, so a target group without a project adopts the target's project as it stood before
        ' this copy.
        If Me.ActivityGroup Is Nothing Then
            actv.ActivityGroup = Nothing
        Else
            actv.ActivityGroup = actv.ParentModel.ActivityGroupFoundFromName(Me.ActivityGroup.Name, False)
        End If
        MyBase.CopySettingsTo(AnotherEntity)
        actv.OmitFromImpactReport = OmitFromImpactReport
        actv = Nothing

    End Sub

    ''' <summary>
    ''' True when the impact start lies after the previous step start plus the minimum step, up to
    ''' this step start plus the minimum step. Example: with a minimum of 1 day, previous step at
    ''' day 0 and this step at day 31, impact dates after day 1 up to day 32 count here.
    ''' </summary>
    Friend Overridable ReadOnly Property WouldStartInThisCalculationStep() As Boolean
        Get
            Dim ThisTimeStep As DateTime = ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep
            Dim PreviousTimeStep As Date
            Dim TSIndexThisStep As Integer = ParentModel.MeAsForecastRun.CurrentTimeStepIndex
            If TSIndexThisStep > 1 Then
                PreviousTimeStep = ParentModel.MeAsForecastRun.TimeStepArray(TSIndexThisStep - 2)
            Else
                ' Nothing for a Date is Date.MinValue, so in the first step every impact up to the
                ' step start plus the minimum counts.
                PreviousTimeStep = Nothing
            End If

            Dim startActEvent As Date = ForecastProperties.ImpactStartDate
            With ParentModel.MeAsForecastRun
                If startActEvent <= ThisTimeStep + .MinimumTimeStep And startActEvent > PreviousTimeStep + .MinimumTimeStep Then
                    Return True
                Else
                    Return False
                End If
            End With

        End Get
    End Property

    ''' <summary>
    ''' Call this before the activity's effect is modelled. Each snapshot is the baseline that
    ''' WriteImpactToDatabase subtracts, and its Tag holds the sales point so the two can be paired
    ''' later.
    ''' </summary>
    Public Sub TakeNoteOfReferenceNodesProduction()
        For Each SalePnt As Node In ParentModel.MeAsForecastRun.SalesPointNodes
            'Get node pre-change production rate
            Dim PreChangeProduction As DoubleFluidSet = SalePnt.RatesCD * 1.0
            PreChangeProduction.Tag = SalePnt
            'Store this information in list for later use when reporting impac
            ReferenceEntitiesCalDayRatesForImpactCalc.Add(PreChangeProduction)
        Next
    End Sub

    ''' <summary>
    ''' <para>
    ''' Calculate the change in production caused by the change in operations.
    ''' </para>
    ''' </summary>
    ''' <param name="UsingBatch">For writing sql to</param>
    ''' <remarks></remarks>
    Public Sub WriteImpactToDatabase(ByVal UsingBatch As List(Of IDbCommand))

        Dim IMpactSql As SqlInsertion = GetSqlInsertStringForWriteImpactToDb()

        For Each PreChangeProduction As DoubleFluidSet In ReferenceEntitiesCalDayRatesForImpactCalc
            Dim salesPoint As Node = PreChangeProduction.Tag
            'Calculate the change in production rate between the post-change production (i.e. now)
            Dim deltaProductionRate As DoubleFluidSet
            ' The sign is chosen so the delta is the effect of including the activity. Included:
            ' before 100, now 120 gives +20. Excluded: before 120, now 100 also gives +20.
            If IsIncludedInForecast Then
                deltaProductionRate = salesPoint.RatesCD - PreChangeProduction
            Else
                deltaProductionRate = PreChangeProduction - salesPoint.RatesCD
            End If
            deltaProductionRate.Tag = salesPoint

            Dim deltaProduction = deltaProductionRate

            IMpactSql.ChangeValue("NodeWhereImpactMeasured", salesPoint.Name)
            IMpactSql.ChangeValue("OilPerCalendarDay", deltaProduction.Oil)
            IMpactSql.ChangeValue("CondensatePerCalendarDay", deltaProduction.Condensate)
            IMpactSql.ChangeValue("TotalGasPerCalendarDay", deltaProduction.TotalGas)
            IMpactSql.ChangeValue("ProducedGasPerCalendarDay", deltaProduction.ProducedGas)
            IMpactSql.ChangeValue("SolutionGasPerCalendarDay", deltaProduction.SolutionGas)
            IMpactSql.ChangeValue("LiftGasPerCalendarDay", deltaProduction.LiftGas)
            IMpactSql.ChangeValue("WaterPerCalendarDay", deltaProduction.Water)
            IMpactSql.ChangeValue("InjectionGasPerCalendarDay", deltaProduction.InjectionGas)
            IMpactSql.ChangeValue("InjectionWaterPerCalendarDay", deltaProduction.InjectionWater)

            deltaProduction = Nothing

            ' One row is written per sales point. The same insertion is reused, and only the
            ' measured fields change between rows.
            IMpactSql.SubmitSingleRecord(UsingBatch)

            ' Impacts is appended to on every call and never cleared here.
            Impacts.Add(deltaProductionRate)

        Next

    End Sub

    ''' <summary>
    ''' The fixed fields describe the activity. The per-node fields start as Nothing and must keep
    ''' the exact names that WriteImpactToDatabase passes to ChangeValue.
    ''' </summary>
    Protected Overridable Function GetSqlInsertStringForWriteImpactToDb() As SqlInsertion

        Dim IMpactSql As New SqlInsertion(ParentModel.Database) With {.TableName = "ActivityImpacts"}
        IMpactSql.AddField("Run", ParentModel.ID, FutureDataType.ftString)
        IMpactSql.AddField("Name", Name, FutureDataType.ftString)
        IMpactSql.AddField("ActivityType", Me.GetType.Name, FutureDataType.ftString)
        IMpactSql.AddField("NodeOrWellActedOn", EntityActedOn.Name, FutureDataType.ftString)
        IMpactSql.AddField("StartDate", ForecastProperties.ImpactStartDate, FutureDataType.ftDate)
        IMpactSql.AddField("IncludedInForecast", IsIncludedInForecast, FutureDataType.ftBoolean)
        IMpactSql.AddField("NodeWhereImpactMeasured", Nothing, FutureDataType.ftString)
        IMpactSql.AddField("OilPerCalendarDay", Nothing, FutureDataType.ftdouble)
        IMpactSql.AddField("CondensatePerCalendarDay", Nothing, FutureDataType.ftdouble)
        IMpactSql.AddField("TotalGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        IMpactSql.AddField("ProducedGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        IMpactSql.AddField("SolutionGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        IMpactSql.AddField("LiftGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        IMpactSql.AddField("WaterPerCalendarDay", Nothing, FutureDataType.ftdouble)
        IMpactSql.AddField("InjectionGasPerCalendarDay", Nothing, FutureDataType.ftdouble)
        IMpactSql.AddField("InjectionWaterPerCalendarDay", Nothing, FutureDataType.ftdouble)

        Return IMpactSql

    End Function


End Class
