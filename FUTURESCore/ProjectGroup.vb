' Defines a project group entity that sits in a model and groups projects by reference, plus a
' presentation wrapper that exposes a project's description and group name as editable strings.
' Membership is not stored on the group: its projects, sub-entities, weighted well nodes and
' emptiness are computed by scanning the parent model's collections on each call. Persistence
' declares the columns in GetSqlInsertion and fills them per group in
' WritePropertiesToSqlInsertion. Reading restores the name, description, colour and list position
' from a record set. The group's position in the parent model's ProjectGroups list is the index it
' stores.
Imports System.Drawing

Public Class ProjectGroup
    Inherits EntityInModelWithForecastProfile

    Private m_Description As String
    Private m_Color As Color
    Public WellElementCountWhenLastChecked As Integer
    Public ModificationCountWhenLastChecked As Integer

    ''' <summary>
    ''' Project groups carry no per-scenario settings, so this is fixed at False.
    ''' </summary>
    Public Overrides ReadOnly Property HasScenarioProperties As Boolean
        Get
            Return False
        End Get
    End Property

    Sub New()
        MyBase.New
    End Sub

    Sub New(Parent_Run As Model, NameOfProjectGroup As String)
        MyBase.New(Parent_Run, NameOfProjectGroup)

    End Sub

#Region "EntityInModel"
    ''' <summary>
    ''' Tells the base class which list of the parent model holds this entity, here the model's
    ''' ProjectGroups.
    ''' </summary>
    Friend Overrides ReadOnly Property CollectionOfParentModel As IList
        Get
            Return Me.ParentModel.ProjectGroups
        End Get
    End Property

    ''' <summary>
    ''' Copies the base settings first, then the description and colour; the cast throws
    ''' InvalidCastException if the target is not a ProjectGroup.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)

        Dim APG As ProjectGroup = CType(AnotherEntity, ProjectGroup)
        APG.Description = Description
        APG.Color = Me.Color
    End Sub

#End Region

#Region "Properties"
    Public Property Description As String
        Get
            Return m_Description
        End Get
        Set(value As String)
            m_Description = value
        End Set
    End Property

    Public Property Color As Color
        Get
            Return m_Color
        End Get
        Set(value As Color)
            m_Color = value
        End Set
    End Property

#End Region

#Region "Methods"

#Region "Textual output"

    ''' <summary>
    ''' Builds a report of the group's projects, one per line, followed by its wells, planned
    ''' changes and curbs, each sorted by name and laid out by AppendGroupedList. Matching uses
    ''' GetType() Is, so instances of subclasses of Well, PlannedChange or Curb are left out of
    ''' these sections.
    ''' </summary>
    Public Function GetProjectsAndEntitiesText() As String
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("Projects:")
        ' Each project is rendered through its ToString; a group with no projects gets only the
        ' heading.
        sb.Append(String.Join(Environment.NewLine, Projects))
        sb.AppendLine()
        sb.AppendLine()
        ' SubEntities rebuilds its list from every project on each access, so it is read once here
        ' and filtered three times.
        Dim allEntities = Me.SubEntities
        Dim allWells As List(Of EntityInModel) = (From x In allEntities Where x.GetType() Is GetType(Well) Order By x.Name).ToList
        Dim allPlannedChanges As List(Of EntityInModel) = (From x In allEntities Where x.GetType() Is GetType(PlannedChange) Order By x.Name).ToList
        Dim allCurbs As List(Of EntityInModel) = (From x In allEntities Where x.GetType() Is GetType(Curb) Order By x.Name).ToList

        sb.AppendLine("Wells: ")
        sb.AppendGroupedList(", ", allWells, 20, 5, "")
        sb.AppendLine()
        sb.AppendLine()
        sb.AppendLine("Planned Changes: ")
        sb.AppendGroupedList(", ", allPlannedChanges, 20, 5, "")
        sb.AppendLine()
        sb.AppendLine()
        sb.AppendLine("Curbs: ")
        sb.AppendGroupedList(", ", allCurbs, 20, 5, "")
        sb.AppendLine()
        sb.AppendLine()


        Return sb.ToString
    End Function
#End Region

    ''' <summary>
    ''' Concatenates the sub-entities of each project in the group in project order; the result is
    ''' not de-duplicated.
    ''' </summary>
    Public Overrides ReadOnly Property SubEntities As List(Of EntityInModel)
        Get
            Dim result As New List(Of EntityInModel)
            For Each pr In Me.Projects
                result.AddRange(pr.SubEntities)
            Next
            Return result
        End Get
    End Property

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "ProjectGroup"
    End Function

    Friend Overrides Function DatabaseTableName() As String
        Return "ProjectGroups"
    End Function

    ''' <summary>
    ''' Maps this group to its counterpart in the forecast run and checks whether the run's forecast
    ''' definition lists that counterpart. Outside a forecast run it throws rather than returning
    ''' False.
    ''' </summary>
    Public ReadOnly Property IncludedInForecast As Boolean
        Get
            If Not Me.ParentModel.MeAsForecastRun Is Nothing Then
                If Me.ParentModel.MeAsForecastRun.ForecastDefinition.ProjectGroups.ContainsKey(Me.MeInParentModel_ForEntityInForecastRun.AsProjectGroup) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Throw New ApplicationException("Project.IncludedInForecast should only be used in a ForecastRun. " & _
                                               "Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Scans every project in the parent model and keeps those whose ProjectGroup is this exact
    ''' instance, so the list is rebuilt on each read and ungrouped projects never match.
    ''' </summary>
    Public ReadOnly Property Projects As List(Of Project)
        Get
            Dim matchingProjects As New List(Of Project)
            For Each prj As Project In ParentModel.Projects
                If prj.ProjectGroup Is Me Then
                    matchingProjects.Add(prj)
                End If
            Next
            Return matchingProjects
        End Get
    End Property

    ''' <summary>
    ''' Collects the wells whose resultant project group is this one by walking each reservoir's
    ''' well segments; each well is wrapped in an ItemWeightPair with no explicit weight.
    ''' </summary>
    Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
        Dim Result As New WeightedSet(Of Node)
        For Each R As Reservoir In Me.ParentModel.Reservoirs
            For Each W As Well In R.WellSegments
                If W.ProjectGroupResultant Is Me Then
                    Result.Add(New ItemWeightPair(Of Node)(W))
                End If
            Next
        Next
        Return Result
    End Function


    ''' <summary>
    ''' Returns False at the first well segment, planned change or curb whose resultant group is
    ''' this one, and True only when none is found. It does not look at Projects.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        For Each R As Reservoir In ParentModel.Reservoirs
            For Each W As Well In R.WellSegments
                If W.ProjectGroupResultant Is Me Then
                    Return False
                End If
            Next
        Next

        For Each PC As PlannedChange In ParentModel.PlannedChanges
            If PC.ProjectGroupResultant Is Me Then
                Return False
            End If
        Next

        For Each C In ParentModel.Curbs
            If C.ProjectGroupResultant Is Me Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' After the base deletion, detaches every project that pointed at this group and removes the
    ''' group from each forecast definition, so those places no longer reference it.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
        MyBase.Delete_EntitySpecific()
        For Each Pr As Project In Me.ParentModel.Projects
            If Pr.ProjectGroup Is Me Then
                Pr.ProjectGroup = Nothing
            End If
        Next

        For Each f In ParentModel.ForecastDefinitions
            f.ProjectGroups.Remove(Me)
        Next

    End Sub


    ''' <summary>
    ''' Reads the name, description and colour, turning database nulls into empty values, then moves
    ''' the group to its stored IndexNumber in the parent list.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        Name = RemoveDBNullsFromString(RS.Fields("ProjectGroup").Value, "")
        Description = RemoveDBNullsFromString(RS.Fields("Description").Value, "")
        ' Colour is stored as an HTML colour string; a null gives Color.Empty.
        Color = RemoveDBNullsFromHTMLColorString(RS.Fields("Color").Value, Color.Empty)

        Dim idx As Integer = CInt(RS.Fields("IndexNumber").Value)
        ' The move is skipped when the group already sits at that position, which avoids a
        ' needless remove and reinsert.
        If Me.Index <> idx Then
            Me.Index = idx
        End If
    End Sub

    ''' <summary>
    ''' Fills the columns declared by GetSqlInsertion; IndexNumber is the current list position, the
    ''' same value ReadPropertiesFromRecordSet restores. The Run column is not set here.
    ''' </summary>
    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        SharedSqlInsertion.ChangeValue("ProjectGroup", Name)
        SharedSqlInsertion.ChangeValue("Description", Description)
        ' ColorTranslator.ToHtml writes named colours by name and others as #RRGGBB, and gives an
        ' empty string for Color.Empty.
        SharedSqlInsertion.ChangeValue("Color", ColorTranslator.ToHtml(Color))
        SharedSqlInsertion.ChangeValue("IndexNumber", ParentModel.ProjectGroups.IndexOf(Me))
    End Sub

    ''' <summary>
    ''' Declares the ProjectGroups table's columns, all with empty values, for
    ''' WritePropertiesToSqlInsertion to fill.
    ''' </summary>
    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        Dim SharedSqlInsertion As New SqlInsertion(Database) With {.TableName = DatabaseTableName()}
        SharedSqlInsertion.AddField("Run", Nothing, FutureDataType.ftString)
        SharedSqlInsertion.AddField("ProjectGroup", Nothing, FutureDataType.ftString)
        SharedSqlInsertion.AddField("Description", Nothing, FutureDataType.ftString)
        SharedSqlInsertion.AddField("Color", Nothing, FutureDataType.ftString)
        SharedSqlInsertion.AddField("IndexNumber", Nothing, FutureDataType.ftInteger)

        Return SharedSqlInsertion
    End Function
#End Region

#Region "Index"
    ''' <summary>
    ''' Getting returns the live position in ParentModel.ProjectGroups, -1 if the group is absent.
    ''' Setting accepts 0 through Count and ignores anything outside that range.
    ''' </summary>
    Public Property Index As Integer
        Get
            Return ParentModel.ProjectGroups.IndexOf(Me)
        End Get
        Set(value As Integer)
            Dim MyList As List(Of ProjectGroup) = Me.ParentModel.ProjectGroups
            ' With three groups, setting 3 removes this group, leaving two; 3 is not less than 2,
            ' so the group is appended and lands at index 2, the same result as setting 2.
            If value >= 0 AndAlso value <= MyList.Count Then
                m_MoveInCollection(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Removes and then reinserts, so MoveToIndex counts positions in the list without this group.
    ''' If the group was not in the list, Remove does nothing and the group is still inserted.
    ''' </summary>
    Private Sub m_MoveInCollection(MoveToIndex As Integer)
        Dim InputsList As List(Of ProjectGroup) = ParentModel.ProjectGroups
        InputsList.Remove(Me)
        If MoveToIndex < InputsList.Count Then
            InputsList.Insert(MoveToIndex, Me)
        Else
            InputsList.Add(Me)
        End If
    End Sub
#End Region

End Class

''' <summary>
''' Exposes a project's description and group name for display, forwarding each read and write to
''' the wrapped project.
''' </summary>
Public Class ProjectPresentationModel
    Inherits EntityPresentationModel

#Region "Properties"
    Private ReadOnly Property MyProject As Project
        Get
            Return DirectCast(ModelEntity, Project)
        End Get
    End Property

    Public Property Description As String
        Get
            Return MyProject.Description
        End Get
        Set(value As String)
            MyProject.Description = value
        End Set
    End Property
    ''' <summary>
    ''' An ungrouped project shows as an empty string. Setting resolves the name through
    ''' ProjectGroupFoundFromName with False as its second argument and assigns whatever that
    ''' returns.
    ''' </summary>
    Public Property ProjectGroupName As String
        Get
            If MyProject.ProjectGroup Is Nothing Then
                Return ""
            Else
                Return MyProject.ProjectGroup.Name
            End If
        End Get
        Set(value As String)
            Dim newPG As ProjectGroup = ParentModel.ProjectGroupFoundFromName(value, False)
            MyProject.ProjectGroup = newPG
        End Set
    End Property

#End Region

#Region "Methods"
    Sub New()
        MyBase.New()

    End Sub

#End Region

End Class
