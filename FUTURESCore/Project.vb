' Defines a project that gathers wells, planned changes, curbs, activity groups and activities.
' Membership is never stored on the project: each member points to it through its own Project
' property. Every member query scans the parent model's collections again on each call, so results
' always reflect current assignments. The project's position in ParentModel.Projects is its Index,
' which is saved as IndexNumber. GetSqlInsertion, WritePropertiesToSqlInsertion and
' ReadPropertiesFromRecordSet round-trip a project through the "Projects" table. Deletion detaches
' direct members and removes the project from every forecast definition's ungrouped set.
Imports System.Collections.ObjectModel
Imports System.Drawing

Public Class Project
        Inherits EntityInModelWithForecastProfile

        Friend Overrides ReadOnly Property CollectionOfParentModel() As IList
            Get
                Return Me.ParentModel.Projects
            End Get
        End Property

        Protected Overrides ReadOnly Property IsAssignableToReportingGroup As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Each well segment in every reservoir whose Project is this one becomes a node. Each node
        ''' gets its own DoubleFluidSet built from IndividualScalingFactor, so changing the factor
        ''' only takes effect when the list is rebuilt.
        ''' </summary>
        Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Core.Node)
            Dim Nodes As New WeightedSet(Of Core.Node)
            For Each Reservoir In ParentModel.Reservoirs
                For Each w In Reservoir.WellSegments
                    If w.Project Is Me Then
                        Dim DFS As New DoubleFluidSet(Me.IndividualScalingFactor)
                        Nodes.Add(New ItemWeightPair(Of Node)(w, DFS))
                    End If
                Next
            Next
            Return Nodes
        End Function

        ''' <summary>
        ''' After the base refresh, the owning ProjectGroup, if there is one, is also told to
        ''' refresh, because its data depends on this project's.
        ''' </summary>
        Protected Overrides Sub RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()

            MyBase.RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()
            If ProjectGroup IsNot Nothing Then Me.ProjectGroup.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
        End Sub

        ''' <summary>
        ''' Group and colour are copied only when the target's model has a group with the same name.
        ''' Otherwise the target keeps its own group and its own colour.
        ''' </summary>
        Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
            MyBase.CopySettingsTo(AnotherEntity)
            If Me.ProjectGroup IsNot Nothing Then
                Dim PrjGrp As ProjectGroup = AnotherEntity.ParentModel.ProjectGroupFoundFromName(Me.ProjectGroup.Name, False)
                If PrjGrp IsNot Nothing Then
                    With CType(AnotherEntity, Project)
                        .ProjectGroup = PrjGrp
                        .Color = Me.Color
                    End With
                End If
            End If
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Throws ApplicationException outside a ForecastRun. A grouped project follows its group's
        ''' IncludedInForecast. An ungrouped project is included only if the run's
        ''' ForecastDefinition lists it in UngroupedProjects. The lookup key is the object returned
        ''' by MeInParentModel_ForEntityInForecastRun.AsProject, not Me.
        ''' </summary>
        Public ReadOnly Property IncludedInForecast As Boolean
            Get
                If Me.ParentModel.MeAsForecastRun Is Nothing Then Throw New ApplicationException("Project.IncludedInForecast should only be used in a ForecastRun. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
                If Me.ProjectGroup IsNot Nothing Then
                    Return Me.ProjectGroup.IncludedInForecast
                ElseIf ParentModel.MeAsForecastRun.ForecastDefinition.UngroupedProjects.ContainsKey(Me.MeInParentModel_ForEntityInForecastRun.AsProject) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Builds a three-section text listing wells, planned changes and curbs, each sorted by
        ''' name and followed by a blank line.
        ''' </summary>
        Function GetEntitiesText() As String
            Dim string_builder As New System.Text.StringBuilder
            Dim items = Me.SubEntities

            ' GetType Is matches exact types only, so instances of derived classes are left out of
            ' these sections.
            Dim wells = (From x In items Where x.GetType Is GetType(Well) Select x).OrderBy(Function(x) x.Name).ToList()
            Dim pcs = (From x In items Where x.GetType Is GetType(PlannedChange) Select x).OrderBy(Function(x) x.Name).ToList()
            Dim curbs = (From x In items Where x.GetType Is GetType(Curb) Select x).OrderBy(Function(x) x.Name).ToList()

            string_builder.AppendLine("Wells: ")
            'write the wells
            string_builder.AppendGroupedList(", ", wells, 20, 5, "")
            string_builder.AppendLine()
            string_builder.AppendLine()

            string_builder.AppendLine("Planned Changes: ")
            string_builder.AppendGroupedList(", ", pcs, 20, 5, "")
            string_builder.AppendLine()
            string_builder.AppendLine()


            string_builder.AppendLine("Curbs: ")
            string_builder.AppendGroupedList(", ", curbs, 20, 5, "")
            string_builder.AppendLine()
            string_builder.AppendLine()

            Return string_builder.ToString

        End Function

        ''' <summary>
        ''' Order is wells reservoir by reservoir, then planned changes, then curbs. A new list is
        ''' built on every read.
        ''' </summary>
        Public Overrides ReadOnly Property SubEntities As List(Of EntityInModel)
            Get
                Dim Result As New List(Of EntityInModel)
                For Each R As Reservoir In ParentModel.Reservoirs
                    For Each w In R.WellSegments
                        If w.Project Is Me Then Result.Add(w)
                    Next
                Next
                For Each PC In ParentModel.PlannedChanges
                    If PC.Project Is Me Then Result.Add(PC)
                Next
                For Each C In ParentModel.Curbs
                    If C.Project Is Me Then Result.Add(C)
                Next
                Return Result
            End Get
        End Property

        ''' <summary>
        ''' Returns this project's activity groups plus only those activities that belong to no
        ''' group. Activities inside a group are reached through their group instead.
        ''' </summary>
        Public Function GetDirectMembers() As System.Collections.ObjectModel.ReadOnlyCollection(Of ActivityBase)
            Dim Result As New List(Of ActivityBase)
            For Each AG In ParentModel.ActivityGroups
                If AG.Project Is Me Then Result.Add(AG)
            Next
            For Each A In ParentModel.GetActivities
                If A.ActivityGroup Is Nothing And A.Project Is Me Then Result.Add(A)
            Next
            Return Result.AsReadOnly
        End Function

        ''' <summary>
        ''' Scans every reservoir on each read, the same way SubEntities does, and returns a new
        ''' list.
        ''' </summary>
        Public ReadOnly Property Wells() As List(Of Well)
            Get
                Dim Result As New List(Of Well)
                For Each R As Reservoir In ParentModel.Reservoirs
                    For Each w In R.WellSegments
                        If w.Project Is Me Then Result.Add(w)
                    Next
                Next
                Return Result
            End Get
        End Property
        ''' <summary>
        ''' Planned changes come first, then curbs.
        ''' </summary>
        Public ReadOnly Property Modifications() As List(Of Modification)
            Get
                Dim Result As New List(Of Modification)
                For Each PC In ParentModel.PlannedChanges
                    If PC.Project Is Me Then Result.Add(PC)
                Next
                For Each C In ParentModel.Curbs
                    If C.Project Is Me Then Result.Add(C)
                Next
                Return Result
            End Get
        End Property
        Public ReadOnly Property ActivityGroups() As List(Of ActivityGroup)
            Get
                Dim Result As New List(Of ActivityGroup)
                For Each PC In ParentModel.ActivityGroups
                    If PC.Project Is Me Then Result.Add(PC)
                Next

                Return Result
            End Get
        End Property

        Public Overrides ReadOnly Property HasScenarioProperties As Boolean
            Get
                Return False
            End Get
        End Property

        Public Sub New(ByVal ParentRun As Model, ByVal NameOfProject As String)
            MyBase.New(ParentRun, NameOfProject)
        End Sub

        ''' <summary>
        ''' Used as the weight source in GetWeightedNodes. The default 1.0 is applied to every new
        ''' project.
        ''' </summary>
        Public IndividualScalingFactor As Double = 1.0
        Public WellElementCountWhenLastChecked As Integer
        Public ModificationCountWhenLastChecked As Integer

        Private m_Description As String
        Public Property Description() As String
            Get
                Return m_Description
            End Get
            Set(ByVal Value As String)
                m_Description = Value
            End Set
        End Property

        Private m_Color As Color
        Public Property Color() As Color
            Get
                Return m_Color
            End Get
            Set(ByVal Value As Color)
                m_Color = Value
            End Set
        End Property

        Protected m_ProjectGroup As ProjectGroup
        Public Property ProjectGroup() As ProjectGroup
            Get
                Return m_ProjectGroup
            End Get
            Set(ByVal Value As ProjectGroup)
                m_ProjectGroup = Value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns -1 when the project is not in ParentModel.Projects.
        ''' </summary>
        Public Property Index() As Integer
            Get
                Return Me.ParentModel.Projects.IndexOf(Me)
            End Get
            Set(ByVal value As Integer)
                Dim projects As List(Of Project) = Me.ParentModel.Projects
                ' The range is checked against the count before removal, so Count itself is
                ' allowed and means "move to the end". For example, with three projects and this
                ' one at 0, setting 3 removes it, leaving 2 items; 3 is not below 2, so it is
                ' appended and ends at index 2. Values outside the range are ignored without
                ' error.
                If value >= 0 AndAlso value <= projects.Count Then
                    projects.Remove(Me)
                    If (value < projects.Count) Then
                        projects.Insert(value, Me)
                    Else
                        projects.Add(Me)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The base deletion runs first. GetDirectMembers returns a fresh list, so clearing each
        ''' member's Project inside the loop does not disturb the iteration.
        ''' </summary>
        Protected Overrides Sub Delete_EntitySpecific()
            MyBase.Delete_EntitySpecific()
            For Each PhCh In GetDirectMembers()
                If PhCh.Project Is Me Then
                    ' When the deletion is tied to a user edit, a UserEdit is created for each
                    ' member before its Project is cleared.
                    If Me.m_UserEditSpecificallyForDeletingThisEntity IsNot Nothing Then Dim B As New UserEdit(PhCh, Me.m_UserEditSpecificallyForDeletingThisEntity)
                    PhCh.Project = Nothing
                End If
            Next
            Me.ProjectGroup = Nothing
            ' The project is removed from every forecast definition, not only the current one, so
            ' no UngroupedProjects set keeps a reference to it.
            For Each F As ForecastDefinition In Me.ParentModel.ForecastDefinitions
                F.UngroupedProjects.Remove(Me)
            Next
        End Sub

        ''' <summary>
        ''' Returns False at the first planned change, curb or well segment that points here.
        ''' Activity groups and activities are not considered, so a project holding only those still
        ''' counts as empty.
        ''' </summary>
        Function IsEmpty() As Boolean
            For Each PC In ParentModel.PlannedChanges
                If PC.Project Is Me Then Return False
            Next
            For Each C In ParentModel.Curbs
                If C.Project Is Me Then Return False
            Next
            For Each R In ParentModel.Reservoirs
                For Each w In R.WellSegments
                    If w.Project Is Me Then Return False
                Next
            Next
            Return True
        End Function

        ''' <summary>
        ''' Declares the table's columns with empty values. WritePropertiesToSqlInsertion later
        ''' fills them through ChangeValue on the shared insertion.
        ''' </summary>
        Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
            Dim Ins As New SqlInsertion(Database)
            Ins.TableName = "Projects"
            Ins.AddField("Run", Nothing, FutureDataType.ftString)
            Ins.AddField("Project", Nothing, FutureDataType.ftString)
            Ins.AddField("Description", Nothing, FutureDataType.ftString)
            Ins.AddField("Color", Nothing, FutureDataType.ftString)
            Ins.AddField("IndexNumber", Nothing, FutureDataType.ftInteger)
            Ins.AddField("ProjectGroup", Nothing, FutureDataType.ftString)
            Return Ins
        End Function

        Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
            With SharedSqlInsertion
                .ChangeValue("Project", Me.Name)
                .ChangeValue("Description", Me.Description)
                ' The colour is stored as an HTML colour string. ReadPropertiesFromRecordSet
                ' parses it back and falls back to Color.Empty.
                .ChangeValue("Color", System.Drawing.ColorTranslator.ToHtml(Me.Color))
                ' The project's position in ParentModel.Projects is saved so that reading can
                ' restore the same order.
                .ChangeValue("IndexNumber", Me.ParentModel.Projects.IndexOf(Me))
                If Me.ProjectGroup IsNot Nothing Then
                    .ChangeValue("ProjectGroup", Me.ProjectGroup.Name)
                Else
                    ' A project with no group writes Nothing to this column.
                    .ChangeValue("ProjectGroup", Nothing)
                End If
            End With
        End Sub

        Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)
            Me.Name = Utilities.RemoveDBNullsFromString(RS.Fields("Project").Value, "")
            Me.Description = Utilities.RemoveDBNullsFromString(RS.Fields("Description").Value, "")
            Me.Color = Utilities.RemoveDBNullsFromHTMLColorString(RS.Fields("Color").Value, Color.Empty)
            ' A null group name is read as "" before the lookup. When no group has that name, the
            ' lookup can return Nothing, leaving the project ungrouped.
            Me.ProjectGroup = Me.ParentModel.ProjectGroupFoundFromName(Utilities.RemoveDBNullsFromString(RS.Fields("ProjectGroup").Value, ""), False)
            Dim I As Integer = CInt(RS.Fields("IndexNumber").Value)
            ' The Index setter runs only when the position differs, so projects read in stored
            ' order are not moved. An out-of-range stored value is ignored by the setter.
            If Me.Index <> I Then Me.Index = I
        End Sub

        ''' <summary>
        ''' Matches the "Project" column written in WritePropertiesToSqlInsertion.
        ''' </summary>
        Friend Overrides Function DatabaseFieldHoldingName() As String
            Return "Project"
        End Function

        ''' <summary>
        ''' Matches the TableName set in GetSqlInsertion.
        ''' </summary>
        Friend Overrides Function DatabaseTableName() As String
            Return "Projects"

        End Function

    End Class
