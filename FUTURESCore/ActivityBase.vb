''' <summary>
''' ActivityBase - identifies the financial associations of an activity. An activity is an event which can 
''' impact on an entity producing products at the end of a pipe flowing into a manifold, or which consumes products 
''' lost as a result of teh routing of an injectio flow after a manifold. The activity is aimed at changing the production at a 
''' manifold as opposed to the parameters of a pipe or compressor.
''' Uses regulatory data such as tariff and forecast data. An activity has currency and cash flow 
''' associations, and accepts assignments to work sequences.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class ActivityBase
    Inherits EntityInModelWithForecastProfile


    Private m_CurrencyUsed As String
    Private m_CashFlowName As String
    Private m_StartDistribution As RandomVariable

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Defaults the currency to the model's currency string and the cash flow to the first entry in
    ''' the model's cash flow list, so the model must already hold at least one cash flow name.
    ''' </summary>
    Sub New(ByVal ParentRun As Model, ByVal NameOfChange As String)
        MyBase.New(ParentRun, NameOfChange)
        CurrencyUnit = ParentRun.CurrencyString
        CashFlowName = ParentRun.CashFlows(0)
    End Sub

    ''' <summary>
    ''' Copy all relevant settings held in this activty to another activity but
    ''' NOT Name, number or identifier.
    ''' Note: if AnotherEntity is not of this entity's type then Nothing will be returned.
    ''' </summary>
    ''' <param name="AnotherEntity">Another entity to which settings must be copied</param>
    ''' <remarks></remarks>
    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        ' Project and overriding group are looked up by name in the target's own model, so a copy
        ' into another model is linked to that model's same-named objects. Base settings are
        ' copied last.
        Dim actv As ActivityBase = AnotherEntity
        If Me.Project IsNot Nothing Then
            actv.Project = actv.ParentModel.ProjectFoundFromName(Me.Project.Name, False)
        Else
            actv.Project = Nothing
        End If
        If ProjectGroupOverriding IsNot Nothing Then
            actv.ProjectGroupOverriding = actv.ParentModel.ProjectGroupFoundFromName(ProjectGroupOverriding.Name, False)
        Else
            actv.ProjectGroupOverriding = Nothing
        End If
        actv.CurrencyUnit = CurrencyUnit
        actv.CashFlowName = CashFlowName
        actv = Nothing
        MyBase.CopySettingsTo(AnotherEntity)
    End Sub

    ''' <summary>
    ''' Forecast properties
    ''' </summary>
    ''' <value>Properties of the forecast scenario</value>
    ''' <returns>Properties of the forecast scenario</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ForecastProperties() As ActivityBaseProperties
        Get
            ' The first scenario entity serves as the forecast properties; the impact date and
            ' work-item checks in this class all read it.
            Return ScenarioEntities(0)
        End Get

    End Property

    Friend ReadOnly Property StartDistribution() As RandomVariable
        Get
            Return m_StartDistribution
        End Get
    End Property


    ''' <summary>
    ''' True only when the activity is included in the forecast, its impact start lies strictly
    ''' between the model's start and end dates, it has no work item, and its scenario equals the
    ''' forecast run's scenario. The non-short-circuit And evaluates every term, so this must be
    ''' read only inside a forecast run.
    ''' </summary>
    Friend Overridable ReadOnly Property IsSuitableForStochasticStartCalculation() As Boolean
        Get
            Dim ImpactDate As DateTime = ForecastProperties.ImpactStartDate
            Return IsIncludedInForecast And ImpactDate > ParentModel.StartDate _
                And ImpactDate < ParentModel.EndDate _
                    And ForecastProperties.ImplementationWork Is Nothing _
                        And ScenarioNameUsedInForecast = ParentModel.MeAsForecastRun.ForecastDefinition.ScenarioRun.ScenarioName
        End Get
    End Property


    ''' <summary>
    ''' Each scenario adds one point to a trapezium CDF: its impact start as an OLE date number and
    ''' its durations probability, taken in order of increasing probability. The result is stored
    ''' and True returned only if the fit succeeds with a real mean and SD and a positive mean;
    ''' otherwise a calculation warning is logged and False returned.
    ''' </summary>
    Friend Function SetUpStartDistribution() As Boolean
        m_StartDistribution = Nothing
        Dim rv As New RandomVariable
        Dim parentMod As Model
        If ParentModel.MeAsForecastRun IsNot Nothing Then parentMod = ParentModel.MeAsForecastRun.ParentModel Else parentMod = ParentModel
        Dim analysisScenOrd As List(Of Scenario) = parentMod.ScenariosInOrderOfIncreasingDurationsProbability

        Dim ScenArr(analysisScenOrd.Count - 1) As Double
        Dim probs(analysisScenOrd.Count - 1) As Double
        ' With scenario probabilities 0.1, 0.5 and 0.9 and starts of 1 Mar, 1 Apr and 1 Jun,
        ' ScenArr holds the three OLE date numbers and probs holds 0.1, 0.5 and 0.9, index for
        ' index.
        For scenInd = 0 To analysisScenOrd.Count - 1
            Dim scen As Scenario = analysisScenOrd(scenInd)
            Dim prop As ActivityBaseProperties = ForecastProperties(scen)
            ScenArr(scenInd) = prop.ImpactStartDate.ToOADate
            probs(scenInd) = scen.DurationsProbability
        Next
        Try
            rv.DefineTrapeziumFromPointsInCDF(ScenArr, probs)
        Catch ex As Exception
            Dim log As New LogEntry With {.AboutEntity = Me, .EntryType = LogEntryTypes.Calculation_Warning, .TextOfEntry = "Error in Activity start distribution. Details = " & ex.Message}
            log.WriteAndClear()
            Return False
        End Try
        ' OLE date zero is 30 December 1899, so a mean at or below zero is not a usable start date
        ' and is rejected in the same way as a NaN result.
        If Double.IsNaN(rv.Mean) Or Double.IsNaN(rv.SD) Or rv.Mean <= 0 Then
            Dim log As New LogEntry With {.AboutEntity = Me, .EntryType = LogEntryTypes.Calculation_Warning, .TextOfEntry = "Error in well start distribution. "}
            log.WriteAndClear()
            Return False
        Else
            m_StartDistribution = rv
            Return True
        End If

    End Function


    ''' <summary>
    ''' Specifies the currency used
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CurrencyUnit() As String
        Get
            Return m_CurrencyUsed
        End Get
        Set(ByVal value As String)
            m_CurrencyUsed = value
        End Set
    End Property

    ''' <summary>
    ''' Specifies cash flow
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CashFlowName() As String
        Get
            Return m_CashFlowName
        End Get
        Set(ByVal value As String)
            m_CashFlowName = value
        End Set
    End Property

    ''' <summary>
    ''' Activities add no weighted nodes of their own, so an empty set is returned.
    ''' </summary>
    Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
        Return New WeightedSet(Of Node)
    End Function

    Private m_Project As Project
    Private m_ProjectGroupOveriding As ProjectGroup

    ''' <summary>
    ''' Specifies a project. Nothing if activity does not have a project.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property Project() As Project
        Get
            Return m_Project
        End Get
        Set(ByVal value As Project)
            ' Only a real change does any work. The old and the new project are both asked to
            ' refresh their historical profile and weighted node list, because the membership of
            ' each has changed.
            If m_Project Is value = False Then
                If m_Project IsNot Nothing Then m_Project.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                If value IsNot Nothing Then value.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                m_Project = value
            End If
        End Set
    End Property


    Property ProjectGroupOverriding() As ProjectGroup
        Get
            ' The stored group is kept while the model does not use overriding groups; it only
            ' reads as Nothing until the model flag is set again.
            If ParentModel.UseProjectGroupsOverriding Then
                Return m_ProjectGroupOveriding
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ProjectGroup)
            If m_ProjectGroupOveriding Is value = False Then
                If m_ProjectGroupOveriding IsNot Nothing Then m_ProjectGroupOveriding.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                If value IsNot Nothing Then value.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                m_ProjectGroupOveriding = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same precedence as ProjectGroupResultant. When a resultant group exists, only its
    ''' key in ProjectGroups counts and the project is not checked; otherwise the project must be a
    ''' key of UngroupedProjects. With neither, the activity is included.
    ''' </summary>
    Friend Overridable ReadOnly Property IsIncludedInSpecifiedForecast(ByVal SpecifiedForecastDefinition As ForecastDefinition) As Boolean
        Get
            Dim GroupRes As ProjectGroup = ProjectGroupResultant
            Dim IsIncludedInForecast As Boolean = True
            If GroupRes IsNot Nothing Then
                If SpecifiedForecastDefinition.ProjectGroups.ContainsKey(GroupRes) = False Then IsIncludedInForecast = False
            ElseIf Project IsNot Nothing Then
                If SpecifiedForecastDefinition.UngroupedProjects.ContainsKey(Project) = False Then IsIncludedInForecast = False
            End If
            Return IsIncludedInForecast
        End Get
    End Property


    ''' <summary>
    ''' An overriding group wins, then the project's own group, else Nothing. Because
    ''' ProjectGroupOverriding is gated by the model flag, the project's group applies whenever
    ''' overriding is switched off.
    ''' </summary>
    Public ReadOnly Property ProjectGroupResultant() As ProjectGroup
        Get
            If ProjectGroupOverriding IsNot Nothing Then
                Return ProjectGroupOverriding
            ElseIf Project IsNot Nothing Then
                Return Project.ProjectGroup
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ProjectAsString() As String
        Get
            If Project Is Nothing Then Return String.Empty Else Return Project.Name
        End Get
    End Property

    ''' <summary>
    ''' The fixed marker string stands for no overriding group in both directions; any other text is
    ''' looked up by name in the parent model.
    ''' </summary>
    Public Property NameOfProjGpOverriding() As String
        Get
            If ProjectGroupOverriding Is Nothing Then
                Return "{EE06C4D4-3DC5-4FE2-9049-A841F683A5EF}"
            Else
                Return ProjectGroupOverriding.Name
            End If
        End Get
        Set(ByVal value As String)
            If value = "{EE06C4D4-3DC5-4FE2-9049-A841F683A5EF}" Then
                ProjectGroupOverriding = Nothing
            Else
                ProjectGroupOverriding = ParentModel.ProjectGroupFoundFromName(value, False)
            End If
        End Set
    End Property


    Public Property NameOfProject() As String
        Get
            If Project Is Nothing Then
                Return "{EE06C4D4-3DC5-4FE2-9049-A841F683A5EF}"
            Else
                Return Project.Name
            End If
        End Get
        Set(ByVal value As String)
            If value = "{EE06C4D4-3DC5-4FE2-9049-A841F683A5EF}" Then
                Project = Nothing
            Else
                Project = ParentModel.ProjectFoundFromName(value, False)
            End If
        End Set
    End Property

    Public ReadOnly Property ProjectGroupResultantAsString() As String
        Get
            If ProjectGroupResultant IsNot Nothing Then
                Return ProjectGroupResultant.Name
            Else
                Return String.Empty
            End If
        End Get
    End Property


    ''' <summary>
    ''' Follows ProjectGroupResultant: a resultant group's flag decides, otherwise the project's
    ''' flag does, and an activity with neither is included.
    ''' </summary>
    Public Overridable ReadOnly Property IsIncludedInForecast() As Boolean
        Get
            Dim ProjGroup As ProjectGroup = ProjectGroupResultant
            If ProjGroup IsNot Nothing Then
                Return ProjGroup.IncludedInForecast
            ElseIf Project IsNot Nothing Then
                Return Project.IncludedInForecast
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' The resultant group, or failing that the project, is mapped to its parent-model counterpart,
    ''' because the forecast definition's dictionaries are keyed by those objects. TryGetValue
    ''' leaves scen Nothing when the key is absent. The found scenario is used only if individual
    ''' scenarios are allowed; otherwise the base name applies.
    ''' </summary>
    Public Overrides ReadOnly Property ScenarioNameUsedInForecast() As String
        Get
            If ParentModel.MeAsForecastRun Is Nothing Then Throw New ApplicationException("ActivityBase.ScenarioNameUsedInForecast should only be used in a ForecastRun. Please contact Fabrikam Support - tel +00 00 0000 0000 or email support@fabrikam.example. ")
            Dim pGroup As ProjectGroup = ProjectGroupResultant
            Dim scen As Scenario
            Dim fc As ForecastDefinition = ParentModel.MeAsForecastRun.ForecastDefinition
            If pGroup IsNot Nothing Then
                Dim pGroupInFCParent As ProjectGroup = pGroup.MeInParentModel_ForEntityInForecastRun.AsProjectGroup
                fc.ProjectGroups.TryGetValue(pGroupInFCParent, scen)
            ElseIf Project IsNot Nothing Then
                Dim projInFCParent As Project = Project.MeInParentModel_ForEntityInForecastRun.AsProject
                fc.UngroupedProjects.TryGetValue(projInFCParent, scen)
            End If
            If scen IsNot Nothing And fc.AllowIndividualScenarios Then
                Return scen.ScenarioName
            Else
                Return MyBase.ScenarioNameUsedInForecast()
            End If
        End Get
    End Property

End Class
