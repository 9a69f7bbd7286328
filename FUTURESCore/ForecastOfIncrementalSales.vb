' Builds a separate forecast run that mirrors one sales entity's roll-up forecast, then calculates
' and stores that entity's incremental sales profiles. The constructor links the run and the
' entity both ways and copies fields, reservoirs, wells, groups, projects, reporting groups and
' categorisations from the parent run. Every copied well hangs off one head node. Step counts,
' step dates and the forecast definition are all read from the parent run, so callers calculate
' profiles in parallel first and then write them to the database. Delete clears the entity's
' back-reference before the base deletion.
Option Explicit On

Imports FUTURES.Core.CoreUtils
Imports FUTURES.Core.Enums
Imports FutureUtilities.Calender.CalFuture
Imports FUTURES.Core.DatabaseUtils
Imports System.Threading.Tasks
Imports System.Collections.Concurrent
Imports FutureSchedulerUtils
Public Class ForecastOfIncrementalSales
    Inherits ForecastRun

    Private m_SalesEntityInRollUp As EntityInModelWithForecastProfile


    ''' <summary>
    ''' The base gets Nothing, and the parent run is reached later through the sales entity's parent
    ''' model.
    ''' </summary>
    Public Sub New(ByVal SalesEntity_InRollUp As EntityInModelWithForecastProfile)
        MyBase.New(Nothing)
        m_SalesEntityInRollUp = SalesEntity_InRollUp
        ' Gives the entity a back-reference to this run, which Delete clears again.
        SalesEntity_InRollUp.SalesIncrementForecast = Me
        ReadPropertiesFromParentModel()

        Dim xRollUpForecast = ParentRollUpForecastRun

        'loop thru the network of the Rollup forecast and copy everuthing to only one node
        Dim xNetwork As New Network(Me, "DummyNetwork", NetworkTypeList.ftProduction)

        ' Each copied well below is attached to this head node, so the whole roll-up collapses to
        ' a single node.
        xNetwork.CreateHeadNode()

        For Each xF In xRollUpForecast.HCFields
            ' The new field is not stored in a local; later steps find it only by name lookups on
            ' this run.
            Dim xNewF As New HCField(Me, xF.Name)
        Next
        For Each xR In xRollUpForecast.Reservoirs
            Dim xNewR As New Reservoir(Me, xR.Name)
            If xR.HCField IsNot Nothing Then
                xNewR.HCField = Me.HCFieldFoundFromName(xR.HCField.Name, False)
            End If
            For Each xW In xR.WellSegments
                Dim xNewW As New Well(xNetwork.HeadNode, xNewR, xW.Name)
            Next
        Next

        ' Only groups and projects included in the parent forecast are copied, while reporting
        ' groups are copied regardless.
        For Each xG In xRollUpForecast.ProjectGroups.Where(Function(x) x.IncludedInForecast)
            Dim xNewG As New ProjectGroup(Me, xG.Name)
            xNewG.CopyWeightedWellMembershipFrom(xG)
        Next
        For Each xP In xRollUpForecast.Projects.Where(Function(x) x.IncludedInForecast)
            Dim xNewP As New Project(Me, xP.Name)
            xNewP.CopyWeightedWellMembershipFrom(xP)
            If xP.ProjectGroup IsNot Nothing Then
                ' The parent project's group is matched by name among the groups copied above.
                xNewP.ProjectGroup = ProjectGroupFoundFromName(xP.ProjectGroup.Name, True)
            End If
        Next
        For Each xRg In xRollUpForecast.ReportingGroups
            Dim xNewRg As New ReportingGroup(Me, xRg.Name)
            xNewRg.CopyWeightedWellMembershipFrom(xRg)
        Next

        For Each xCategorisation In xRollUpForecast.Categorisations
            Dim xNewCategorisation As New Categorisation(Me, xCategorisation.Name)
            xCategorisation.CopySettingsTo(xNewCategorisation)

            For Each xCategory In xCategorisation.Categories
                Dim xNewCategory As New Category(xNewCategorisation, xCategory.Name)

                ' Members are set only for field, reservoir and well categorisations; categories
                ' of any other type are created without members.
                If xCategorisation.AppliesToType Is GetType(HCField) Then
                    For Each xF In xCategory.EntitiesWithMyValue
                        HCFieldFoundFromName(xF.Name, True).SetCategory(xNewCategory)
                    Next
                ElseIf xCategorisation.AppliesToType Is GetType(Reservoir) Then
                    For Each xR In xCategory.EntitiesWithMyValue
                        ReservoirFoundFromName(xR.Name, True).SetCategory(xNewCategory)
                    Next
                ElseIf xCategorisation.AppliesToType Is GetType(Well) Then
                    For Each xW In xCategory.EntitiesWithMyValue
                        ' Wells are matched by name through the well-segment lookup.
                        WellSegmentFoundFromName(xW.Name, True).SetCategory(xNewCategory)
                    Next
                End If
            Next
        Next

        ' Only entities that do not sum their wells get reporting arrays here, sized to the parent
        ' run's step count.
        For Each xEntity In AllEntityInModelWithForecastProfile
            If xEntity.UsesSumOfWellsForProfiles = False Then
                xEntity.ReportingProfile.ReDimArrays(NumberOfReportingSteps, False)
            End If
        Next
    End Sub


    Friend Sub CalculateIncrementalSalesReportingProfileFromWells()

        ' Failures are collected per entity so that one bad entity does not stop the others.
        Dim ExceptionBag = New ConcurrentBag(Of Exception)

        Dim xOptions As New ParallelOptions()
        ' The thread cap comes from the application's core settings.
        xOptions.MaxDegreeOfParallelism = FUTUREApplication.Instance.CoreSettings.MaxNumberOfCalculationThreads
        Parallel.ForEach(AllEntityInModelWithForecastProfile, xOptions,
            Sub(xEntity)
                Try
                    If xEntity.UsesSumOfWellsForProfiles = False Then
                        xEntity.CalculateIncrementalSalesReportingProfileFromWells()
                    End If

                Catch ex As Exception
                    ExceptionBag.Add(ex)
                End Try

            End Sub)

        ' If two entities throw, for example, one AggregateException carrying both is raised after
        ' every entity has run.
        If ExceptionBag.IsEmpty = False Then
            Throw New AggregateException(ExceptionBag)
        End If
    End Sub

    Friend Overrides ReadOnly Property IsRatesCalculatedFromCumulatives As Boolean
        Get
            Dim xResult As Boolean = True
            ' Rates come from cumulatives unless the parent definition is a variant.
            If ParentRollUpForecastRun.ForecastDefinition.IsVariant Then
                xResult = False
            End If
            Return xResult
        End Get
    End Property

    Friend Sub WritePropertiesAndIncrementalProfilesToDatabase()

        ' Properties are written every time, but profiles are written only when the results flag
        ' is set.
        WritePropertiesToDatabase(Me.ID)

        If Me.WriteResultsToDbFlag Then
            Dim xDatabaseRun = Me.Database.DatabaseRunFromId(ID)

            For Each xEntity In AllEntityInModelWithForecastProfile
                ' Nodes, sum-of-wells entities and profiles with no data are skipped.
                If xEntity.GetType() Is GetType(Node) = False And xEntity.UsesSumOfWellsForProfiles = False Then
                    If Not xEntity.ReportingProfile.NoDataFound Then
                        If Me.UseCompressedProfiles = True Then
                            xEntity.WriteResultsToDatabase_Compressed()
                        Else
                            xEntity.ReportingProfile.WriteToDatabaseRunWithTimeStepMerging(xDatabaseRun, 0)
                        End If

                    End If
                End If
            Next

            If Me.UseCompressedProfiles Then
                ' Compressed writes are batched, so the group is submitted once after the loop and
                ' before the completion command.
                SqlInsertStringForProfileArrays.SubmitGroup()
            End If

            ' Marks the profile writing as complete only after every entity's profile has been
            ' sent.
            xDatabaseRun.SubmitProfilesWriteCompleteCommand()
        End If

    End Sub

    Public Overrides ReadOnly Property NumberOfReportingSteps As Integer
        Get
            Return ParentRollUpForecastRun.NumberOfReportingSteps
        End Get
    End Property

    Friend Overrides ReadOnly Property ReportStepArray As DateTime()
        Get
            Return ParentRollUpForecastRun.ReportStepArray
        End Get
    End Property

    Friend Overrides ReadOnly Property TimeStepArray As DateTime()
        Get
            Return ParentRollUpForecastRun.TimeStepArray
        End Get
    End Property

    Public Overrides ReadOnly Property CaseName As String
        Get
            ' A parent case "Base" and an entity "Gas" give "Base_Gas_Increment".
            Return ParentRollUpForecastRun.CaseName & "_" & Me.SalesEntityInRollUp.Name & "_Increment"
        End Get
    End Property

    Public Overrides ReadOnly Property ForecastDefinition As ForecastDefinition
        Get
            ' Returns Nothing when there is no parent run, so that callers can test for it.
            If ParentRollUpForecastRun IsNot Nothing Then
                Return ParentRollUpForecastRun.ForecastDefinition
            Else
                Return Nothing
            End If
        End Get
    End Property


    Friend ReadOnly Property SalesEntityInRollUp As EntityInModelWithForecastProfile
        Get
            Return m_SalesEntityInRollUp
        End Get
    End Property
    ''' <summary>
    ''' Resolves to the sales entity's parent model as a forecast run, or Nothing when the entity or
    ''' its model is missing.
    ''' </summary>
    Friend ReadOnly Property ParentRollUpForecastRun As ForecastRun
        Get
            If SalesEntityInRollUp IsNot Nothing AndAlso SalesEntityInRollUp.ParentModel IsNot Nothing Then
                Return SalesEntityInRollUp.ParentModel.MeAsForecastRun
            Else
                Return Nothing
            End If
        End Get
    End Property


    Public Overrides Sub Delete()
        ' Breaks the link on both sides, so a second Delete skips this block.
        If m_SalesEntityInRollUp IsNot Nothing Then
            m_SalesEntityInRollUp.SalesIncrementForecast = Nothing
            m_SalesEntityInRollUp = Nothing
        End If
        MyBase.Delete()
    End Sub

End Class
