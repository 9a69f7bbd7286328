''' <summary>
''' Holds the reservoirs, nodes, wells, HC fields and projects that make up a reporting group, each
''' in its own dictionary that maps the entity to its share of production. The group becomes a
''' weighted node set for profile calculations. When IsGroupOfNodes is set, the node dictionary is
''' used directly. Otherwise GetFullWellMembership expands every bucket into individual wells,
''' combining the buckets as an intersection (AND) or a union (OR) and keeping the lowest share
''' found for each well. AddOrUpdateEntity and RemoveEntity change membership and flag the weighted
''' node list for refresh. The database routines save one row per member under the group label and
''' read those rows back through AddOrUpdateEntity.
''' </summary>
Public Class ReportingGroup

    Inherits EntityInModelWithForecastProfile

    ''' <summary>
    ''' When True, GetWeightedNodes skips wells whose termination date falls before the start of the
    ''' current reporting year. The flag is persisted and copied along with the other settings.
    ''' </summary>
    Public IsOnlyCurrentYearWells As Boolean = False
    ''' <summary>
    ''' Switches GetWeightedNodes from expanding wells to weighting the listed nodes directly. It
    ''' also makes IsWellBased return False.
    ''' </summary>
    Public IsGroupOfNodes As Boolean = False

    'dictionaries that store the value of the entities and the share that its contribution has in the group
    Private m_Reservoirs As Dictionary(Of Reservoir, Double)
    Private m_Nodes As Dictionary(Of Node, Double)
    Private m_Wells As Dictionary(Of Well, Double)
    Private m_HCFields As Dictionary(Of HCField, Double)
    Private m_Projects As Dictionary(Of Project, Double)

    ''' <summary>
    ''' True makes GetFullWellMembership keep only wells found in every non-empty bucket type. False
    ''' keeps wells found in any bucket.
    ''' </summary>
    Private m_AndOrOptionIsAnd As Boolean = False

    ''' <summary>
    ''' Leaves all five dictionaries unassigned. Only the constructor that takes a model and a name
    ''' creates them, and IsEmpty, RemoveAllEntities and the membership code all read them.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The model's ReportingGroups list is the collection this entity is registered in.
    ''' </summary>
    Friend Overrides ReadOnly Property CollectionOfParentModel As IList
        Get
            Return ParentModel.ReportingGroups
        End Get
    End Property

    Public Overrides ReadOnly Property IsWellBased() As Boolean
        Get
            Return Not IsGroupOfNodes
        End Get
    End Property

    ''' <summary>
    ''' Property that indicates whether the group has any entities or is just empty
    ''' </summary>
    Public ReadOnly Property IsEmpty As Boolean
        Get
            ' Sums the member counts of the five buckets, so every dictionary must exist when this
            ' is read.
            If HCFields.Count + Reservoirs.Count + Wells.Count + Nodes.Count + Projects.Count = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Friend Overrides ReadOnly Property UsesSumOfWellsForProfiles As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Each weight is a DoubleFluidSet built from a single share value. For example, a node listed
    ''' with share 0.5 is added with DoubleFluidSet(0.5).
    ''' </summary>
    Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
        Dim result As New WeightedSet(Of Node)
        Dim lastReportingYear As Date
        ' Outside a forecast run, the cut-off is Date.MinValue, so every termination date passes
        ' and the current-year filter excludes nothing.
        If ParentModel.MeAsForecastRun IsNot Nothing Then
            lastReportingYear = ParentModel.MeAsForecastRun.Date_StartOfCurrentReportingYear
        Else
            lastReportingYear = Date.MinValue
        End If


        ' A node group uses the node dictionary as it stands, ignoring the AND/OR option and all
        ' the other buckets.
        If IsGroupOfNodes Then
            For Each nodePair As KeyValuePair(Of Node, Double) In Nodes
                Dim flowsForNode As New DoubleFluidSet(nodePair.Value)
                result.Add(New ItemWeightPair(Of Node)(nodePair.Key, flowsForNode))
            Next
        Else 'if it is a group of wells, the weightings are the share of each well
            For Each wellPair As KeyValuePair(Of Well, Double) In GetFullWellMembership()
                'If "include only current-year wells" was not selected, OR if the current well was terminated in the current calendar-year of the run, then include it
                If IsOnlyCurrentYearWells = False Or wellPair.Key.ForecastProperties.TerminationDate >= lastReportingYear Then
                    Dim flowsForWell As New DoubleFluidSet(wellPair.Value)
                    ' A Well is accepted as the key of an ItemWeightPair(Of Node), which means
                    ' Well is a kind of Node.
                    result.Add(New ItemWeightPair(Of Node)(wellPair.Key, flowsForWell))
                End If
            Next
        End If

        Return result
    End Function

    Public ReadOnly Property Reservoirs As Dictionary(Of Reservoir, Double)
        Get
            Return m_Reservoirs
        End Get
    End Property
    Public ReadOnly Property Nodes As Dictionary(Of Node, Double)
        Get
            Return m_Nodes
        End Get
    End Property
    Public ReadOnly Property Wells As Dictionary(Of Well, Double)
        Get
            Return m_Wells
        End Get
    End Property
    Public ReadOnly Property HCFields As Dictionary(Of HCField, Double)
        Get
            Return m_HCFields
        End Get
    End Property

    Public ReadOnly Property Projects As Dictionary(Of Project, Double)
        Get
            Return m_Projects
        End Get
    End Property
    Public Property AndOrOptionIsAnd As Boolean
        Get
            Return m_AndOrOptionIsAnd
        End Get
        Set(ByVal Value As Boolean)
            m_AndOrOptionIsAnd = Value
        End Set
    End Property

    ''' <summary>
    ''' AnotherEntity must be a ReportingGroup, because the implicit conversion on the next line
    ''' fails otherwise. The three flags are copied, and the destination's members are replaced by
    ''' members looked up by name in the destination's own model. Shares are copied unchanged, and
    ''' members with no match of the same name there are silently left out.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)

        Dim reportingGroupDestination As ReportingGroup = AnotherEntity
        reportingGroupDestination.AndOrOptionIsAnd = AndOrOptionIsAnd
        reportingGroupDestination.IsOnlyCurrentYearWells = IsOnlyCurrentYearWells
        reportingGroupDestination.IsGroupOfNodes = IsGroupOfNodes

        ' Clearing first is required because Dictionary.Add throws when a key is already present,
        ' which would happen when copying onto a group that already has members.
        reportingGroupDestination.RemoveAllEntities()


        For Each tempNodeValue As KeyValuePair(Of Node, Double) In Nodes

            ' Members are resolved by name rather than reused by reference, so the copy points at
            ' entities of the destination model even when that model is a different one.
            Dim tempDestinationNode As Node = reportingGroupDestination.ParentModel.NodeFoundFromName(tempNodeValue.Key.Name, False, False)
            If tempDestinationNode Is Nothing = False Then
                reportingGroupDestination.Nodes.Add(tempDestinationNode, tempNodeValue.Value)
            End If
        Next


        For Each tempReservoirValue As KeyValuePair(Of Reservoir, Double) In Reservoirs

            Dim tempDestinationReservoir As Reservoir = reportingGroupDestination.ParentModel.ReservoirFoundFromName(tempReservoirValue.Key.Name, False)
            If tempDestinationReservoir Is Nothing = False Then
                reportingGroupDestination.Reservoirs.Add(tempDestinationReservoir, tempReservoirValue.Value)
            End If
        Next

        For Each tempWellValue As KeyValuePair(Of Well, Double) In Wells

            Dim tempDestinationWell As Well = reportingGroupDestination.ParentModel.WellSegmentFoundFromName(tempWellValue.Key.Name, False)
            If tempDestinationWell Is Nothing = False Then
                reportingGroupDestination.Wells.Add(tempDestinationWell, tempWellValue.Value)
            End If
        Next


        For Each tempHCFldValue As KeyValuePair(Of HCField, Double) In HCFields

            Dim tempDestinationHCFld As HCField = reportingGroupDestination.ParentModel.HCFieldFoundFromName(tempHCFldValue.Key.Name, False)
            If tempDestinationHCFld Is Nothing = False Then
                reportingGroupDestination.HCFields.Add(tempDestinationHCFld, tempHCFldValue.Value)
            End If
        Next

        For Each tempProjectValue As KeyValuePair(Of Project, Double) In Projects

            Dim tempDestinationProject As Project = reportingGroupDestination.ParentModel.ProjectFoundFromName(tempProjectValue.Key.Name, False)
            If tempDestinationProject Is Nothing = False Then
                reportingGroupDestination.Projects.Add(tempDestinationProject, tempProjectValue.Value)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Example for the OR branch: a well inside a reservoir listed with 0.8 and a project listed
    ''' with 0.5 ends up with 0.5. A group with no members returns an empty dictionary.
    ''' </summary>
    Public Function GetFullWellMembership() As Dictionary(Of Well, Double)
        ' The purpose of this function is to return a dictionary with the members of a wellGroup, and the contributin of each to the total of the group
        ' generally if it comes from a reservoir, node, hc field, project or well it will have a value of 1, unless there is a "value" specified
        ' for the entity member. When a well falls in several entities the lowest value is taken
        'FOR WELLS WE DO NO NEED TO CHECK IN WHICH BUCKET THEY FALL WE ONLY CHECK FOR EXPLICITLY DEFINED WELLS

        Dim fullWellMembership As New Dictionary(Of Well, Double)

        ' The first non-empty bucket type, in the order HC fields, reservoirs, nodes, projects,
        ' wells, supplies the candidate wells. The IsOk flags then turn off the checks for bucket
        ' types that are already satisfied by that seeding or are known to be empty. Each
        ' candidate must then be found in every remaining non-empty bucket type.
        If AndOrOptionIsAnd Then
            Dim tempWellMemebership As New Dictionary(Of Well, Double)
            Dim QualifiesForMembership As Boolean

            Dim IsOkFromReservoir As Boolean = True 'variable to see if we have to empty the percentages obtained for the wells that fall within this entity
            Dim IsOkFromNode As Boolean = True 'variable to see if we have to empty the percentages obtained for the wells that fall within this entity
            Dim IsOkFromProject As Boolean = True 'variable to see if we have to empty the percentages obtained for the wells that fall within this entity
            Dim IsOkFromWell As Boolean = True 'variable to see if we have to empty the percentages obtained for the wells that fall within this entity

            Dim ValueInEntity As Double

            ' Seeding from HC fields clears no flag, because HC fields are never tested again
            ' below. Every other non-empty bucket type is still checked.
            If HCFields.Count > 0 Then
                For Each tempHCFld As KeyValuePair(Of HCField, Double) In HCFields
                    For Each tempWellOfHCField As Well In tempHCFld.Key.Wells
                        ' Dictionary.Add raises an exception if the same well belongs to two of
                        ' the listed HC fields.
                        tempWellMemebership.Add(tempWellOfHCField, tempHCFld.Value)
                    Next
                Next

            ElseIf Reservoirs.Count > 0 Then
                For Each tempResv As KeyValuePair(Of Reservoir, Double) In Reservoirs
                    For Each tempWellOfResv As Well In tempResv.Key.WellSegments
                        tempWellMemebership.Add(tempWellOfResv, tempResv.Value)
                    Next
                Next
                ' Reservoirs seeded the candidates, so every candidate already lies in a listed
                ' reservoir. HC fields must be empty to reach here, so nothing is lost by not
                ' checking them.
                IsOkFromReservoir = False
            ElseIf Nodes.Count > 0 Then
                For Each tempNode As KeyValuePair(Of Node, Double) In Nodes
                    For Each tempChildNode As Node In tempNode.Key.ChildNodes
                        ' Only direct children whose runtime type is Well become candidates.
                        ' Grandchildren and non-well children are ignored.
                        If TypeOf (tempChildNode) Is Well Then
                            tempWellMemebership.Add(tempChildNode, tempNode.Value)
                        End If
                    Next
                Next
                ' Reaching this branch means HC fields and reservoirs are both empty. The
                ' reservoir check is switched off because there is nothing to test against.
                IsOkFromReservoir = False
                IsOkFromNode = False
            ElseIf Projects.Count > 0 Then
                For Each tempProject As KeyValuePair(Of Project, Double) In Projects
                    For Each tempEntity As EntityInModel In tempProject.Key.SubEntities
                        If TypeOf (tempEntity) Is Well Then
                            tempWellMemebership.Add(tempEntity, tempProject.Value)
                        End If
                    Next
                Next
                ' Projects seed only when HC fields, reservoirs and nodes are all empty, so those
                ' checks are switched off. The explicit-well check still applies.
                IsOkFromReservoir = False
                IsOkFromNode = False
                IsOkFromProject = False
            ElseIf Wells.Count > 0 Then
                For Each tempWell As KeyValuePair(Of Well, Double) In Wells
                    tempWellMemebership.Add(tempWell.Key, tempWell.Value)
                Next
                ' Wells seed only when every other bucket is empty, so all checks are switched off
                ' and each explicit well qualifies with its own share.
                IsOkFromReservoir = False
                IsOkFromNode = False
                IsOkFromProject = False
                IsOkFromWell = False
            End If

            For Each testWell As KeyValuePair(Of Well, Double) In tempWellMemebership
                QualifiesForMembership = True
                'the value is kept in a separate variable because a member of a KeyValuePair or an item of a dictionary
                'cannot be passed ByRef, and a KeyValuePair is a Structure that cannot be modified
                ValueInEntity = testWell.Value
                ' Worked example: a candidate seeded at 1.0 from an HC field, lying in reservoir A
                ' listed at 0.6, passes this test with 0.6.
                If IsOkFromReservoir AndAlso Reservoirs.Count > 0 Then 'only check this if still compliant and if there are any reservoirs in the group
                    Dim WellPercentInside As Boolean = False
                    For Each tempResv As KeyValuePair(Of Reservoir, Double) In Reservoirs
                        If tempResv.Key.WellSegments.Contains(testWell.Key) Then
                            WellPercentInside = True
                            If tempResv.Value < ValueInEntity Then 'take the lowest bucket value since the well must be in all buckets
                                ValueInEntity = tempResv.Value
                            End If
                        End If
                        ' The loop stops at the first reservoir that contains the well. If the
                        ' well also lies in a later listed reservoir with a smaller share, that
                        ' smaller share is not considered.
                        If WellPercentInside Then Exit For
                    Next
                    If WellPercentInside = False Then QualifiesForMembership = False
                End If

                If QualifiesForMembership And IsOkFromNode AndAlso Nodes.Count > 0 Then 'only check this if still compliant and if there are any nodes in the group
                    Dim NodePercentInside As Boolean = False
                    For Each tempNode As KeyValuePair(Of Node, Double) In Nodes
                        ' Membership is tested only among the node's direct children, just as in
                        ' the seeding step.
                        If tempNode.Key.ChildNodes.Contains(testWell.Key) Then
                            NodePercentInside = True
                            If tempNode.Value < ValueInEntity Then 'take the lowest bucket value since the well must be in all buckets
                                ValueInEntity = tempNode.Value
                            End If
                        End If
                        If NodePercentInside Then Exit For
                    Next
                    If NodePercentInside = False Then QualifiesForMembership = False
                End If

                If QualifiesForMembership And IsOkFromProject AndAlso Projects.Count > 0 Then 'only check this if still compliant and if there are any projects in the group
                    Dim ProjectPercentInside As Boolean = False
                    For Each tempProject As KeyValuePair(Of Project, Double) In Projects
                        If tempProject.Key.SubEntities.Contains(testWell.Key) Then
                            ProjectPercentInside = True
                            If tempProject.Value < ValueInEntity Then 'take the lowest bucket value since the well must be in all buckets
                                ValueInEntity = tempProject.Value
                            End If
                        End If
                        If ProjectPercentInside Then Exit For
                    Next
                    If ProjectPercentInside = False Then QualifiesForMembership = False
                End If

                If QualifiesForMembership And IsOkFromWell AndAlso Wells.Count > 0 Then 'only check this if still compliant and if there are any wells in the group
                    Dim IndividualVal As Double
                    ' For the explicit well list, the well itself must be listed. Its own share is
                    ' then compared with the running minimum.
                    If Wells.TryGetValue(testWell.Key, IndividualVal) Then
                        If IndividualVal < ValueInEntity Then ValueInEntity = IndividualVal
                    Else : QualifiesForMembership = False
                    End If
                End If

                ' A well is added only after passing every active bucket test, and it carries the
                ' smallest share met along the way.
                If QualifiesForMembership Then fullWellMembership.Add(testWell.Key, ValueInEntity)
            Next

        Else

            'for = OR group
            For Each tempHCFld As KeyValuePair(Of HCField, Double) In HCFields
                ' HC field wells are added without a minimum comparison, so a well shared by two
                ' listed HC fields makes Add raise an exception. The buckets that follow update an
                ' existing entry only when their share is lower.
                For Each tempWellOfHCField As Well In tempHCFld.Key.Wells
                    fullWellMembership.Add(tempWellOfHCField, tempHCFld.Value)
                Next
            Next

            ' Holds the share already stored for a well, so each bucket can keep the lower of the
            ' stored share and its own.
            Dim TempValue As Double

            'for Reservoirs and Nodes we iterate through the childnodes and if they are wells
            For Each tempReservoir As KeyValuePair(Of Reservoir, Double) In Reservoirs
                For Each tempWell As Well In tempReservoir.Key.WellSegments
                    If fullWellMembership.TryGetValue(tempWell, TempValue) Then
                        If tempReservoir.Value < TempValue Then fullWellMembership(tempWell) = tempReservoir.Value
                    Else
                        fullWellMembership.Add(tempWell, tempReservoir.Value)
                    End If
                Next
            Next

            For Each tempNode As KeyValuePair(Of Node, Double) In Nodes
                For Each tempChildNode As Node In tempNode.Key.ChildNodes
                    ' Here a child counts as a well when NodeTypeIsBase is True, and AsWellSegment
                    ' converts it. The AND branch tests the runtime type with TypeOf instead.
                    If tempChildNode.NodeTypeIsBase Then
                        Dim tempWell As Well = tempChildNode.AsWellSegment
                        If fullWellMembership.TryGetValue(tempWell, TempValue) Then
                            If tempNode.Value < TempValue Then fullWellMembership(tempWell) = tempNode.Value
                        Else
                            fullWellMembership.Add(tempWell, tempNode.Value)
                        End If
                    End If
                Next
            Next


            For Each tempProject As KeyValuePair(Of Project, Double) In Projects
                For Each tempEntity In tempProject.Key.SubEntities
                    If TypeOf (tempEntity) Is Well Then
                        Dim tempWell As Well = tempEntity
                        If fullWellMembership.TryGetValue(tempWell, TempValue) Then
                            If tempProject.Value < TempValue Then fullWellMembership(tempWell) = tempProject.Value
                        Else
                            fullWellMembership.Add(tempWell, tempProject.Value)
                        End If
                    End If
                Next
            Next

            ' Explicitly listed wells join the union too, and they lower an existing share when
            ' their own share is smaller.
            For Each tempWell As KeyValuePair(Of Well, Double) In Wells
                If fullWellMembership.TryGetValue(tempWell.Key, TempValue) Then
                    If tempWell.Value < TempValue Then fullWellMembership(tempWell.Key) = tempWell.Value
                Else
                    fullWellMembership.Add(tempWell.Key, tempWell.Value)
                End If
            Next
        End If

        Return fullWellMembership

    End Function


    ''' <summary>
    ''' After deletion the dictionaries are Nothing, so IsEmpty, RemoveAllEntities and membership
    ''' queries can no longer be used on this instance.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
        MyBase.Delete_EntitySpecific()

        m_HCFields = Nothing
        m_Reservoirs = Nothing
        m_Nodes = Nothing
        m_Wells = Nothing
        m_Projects = Nothing

    End Sub

    ''' <summary>
    ''' Unlike AddOrUpdateEntity and RemoveEntity, this does not request a refresh of the weighted
    ''' node list. Callers that rely on a refresh must trigger it themselves.
    ''' </summary>
    Public Sub RemoveAllEntities()
        m_HCFields.Clear()
        m_Reservoirs.Clear()
        m_Nodes.Clear()
        m_Wells.Clear()
        m_Projects.Clear()
    End Sub

    Public Overrides ReadOnly Property HasScenarioProperties As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The base constructor runs first, then the five empty dictionaries are created, then Name is
    ''' assigned the group name.
    ''' </summary>
    Public Sub New(ParentRun As Model, NameOfReportingGroup As String)
        MyBase.New(ParentRun, NameOfReportingGroup)

        m_HCFields = New Dictionary(Of HCField, Double)
        m_Reservoirs = New Dictionary(Of Reservoir, Double)
        m_Nodes = New Dictionary(Of Node, Double)
        m_Wells = New Dictionary(Of Well, Double)
        m_Projects = New Dictionary(Of Project, Double)

        Name = NameOfReportingGroup

    End Sub


    ''' <summary>
    ''' These are the row values shared by the whole group. WritePropertiesToDatabase later
    ''' overrides Entity, EntityType and ShareOfProduction for each member row. Run is not set in
    ''' this class.
    ''' </summary>
    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        SharedSqlInsertion.ChangeValue("GroupLabel", Name)
        SharedSqlInsertion.ChangeValue("Id", Id)
        'the entity and entitytype fields do not accept blank values, so a dummy value is inserted for them
        SharedSqlInsertion.ChangeValue("Entity", "Dummy")
        SharedSqlInsertion.ChangeValue("EntityType", "Dummy")

        'to be able to query it properly in SQL the value of the Shareofproduction should be 1 for the purpose of insertion
        SharedSqlInsertion.ChangeValue("ShareOfProduction", 1.0)
        SharedSqlInsertion.ChangeValue("AndOrOptionIsAnd", AndOrOptionIsAnd)
        SharedSqlInsertion.ChangeValue("IsOnlyCurrentYearWells", IsOnlyCurrentYearWells)
        SharedSqlInsertion.ChangeValue("IsGroupOfNodes", IsGroupOfNodes)


    End Sub

    ''' <summary>
    ''' Declares the ReportingGroup table columns and their types, with no values yet. The values
    ''' are filled by WritePropertiesToSqlInsertion and by the per-member loop.
    ''' </summary>
    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
        Dim tempInsertion As New SqlInsertion(Database)

        tempInsertion.TableName = DatabaseTableName()

        tempInsertion.AddField("Run", Nothing, FutureDataType.ftString)
        tempInsertion.AddField("GroupLabel", Nothing, FutureDataType.ftString)
        tempInsertion.AddField("Id", Nothing, FutureDataType.ftString)
        tempInsertion.AddField("Entity", Nothing, FutureDataType.ftString)
        tempInsertion.AddField("EntityType", Nothing, FutureDataType.ftString)
        tempInsertion.AddField("ShareOfProduction", Nothing, FutureDataType.ftDouble)
        tempInsertion.AddField("AndOrOptionIsAnd", Nothing, FutureDataType.ftBoolean)
        tempInsertion.AddField("IsOnlyCurrentYearWells", Nothing, FutureDataType.ftBoolean)
        tempInsertion.AddField("IsGroupOfNodes", Nothing, FutureDataType.ftBoolean)

        Return tempInsertion
    End Function

    ''' <summary>
    ''' After the base write, the insertion registered for this entity is fetched with Database(Me).
    ''' Each member row reuses the current values, overrides the three member columns, and is queued
    ''' by SubmitCurrentValuesToGroup. EntityType is set once before each loop because it is the
    ''' same for every row of that bucket.
    ''' </summary>
    Friend Overrides Sub WritePropertiesToDatabase(ByVal Database As FUTUREDatabase, ByVal RunID As String)

        MyBase.WritePropertiesToDatabase(Database, RunID)

        Dim tempInsertion As SqlInsertion = Database(Me)

        tempInsertion.ChangeValue("EntityType", "Well")
        For Each wellMembe As KeyValuePair(Of Well, Double) In AsReportingGroup.Wells
            tempInsertion.ChangeValue("Entity", wellMembe.Key.Name)
            tempInsertion.ChangeValue("ShareOfProduction", wellMembe.Value)
            tempInsertion.SubmitCurrentValuesToGroup()
        Next

        tempInsertion.ChangeValue("EntityType", "Node")
        For Each WellMembe As KeyValuePair(Of Node, Double) In AsReportingGroup.Nodes
            tempInsertion.ChangeValue("Entity", WellMembe.Key.Name)
            tempInsertion.ChangeValue("ShareOfProduction", WellMembe.Value)
            tempInsertion.SubmitCurrentValuesToGroup()
        Next

        tempInsertion.ChangeValue("EntityType", "Reservoir")
        For Each WellMembe As KeyValuePair(Of Reservoir, Double) In AsReportingGroup.Reservoirs
            tempInsertion.ChangeValue("Entity", WellMembe.Key.Name)
            tempInsertion.ChangeValue("ShareOfProduction", WellMembe.Value)
            tempInsertion.SubmitCurrentValuesToGroup()
        Next

        tempInsertion.ChangeValue("EntityType", "HCField")
        For Each WellMembe As KeyValuePair(Of HCField, Double) In AsReportingGroup.HCFields
            tempInsertion.ChangeValue("Entity", WellMembe.Key.Name)
            tempInsertion.ChangeValue("ShareOfProduction", WellMembe.Value)
            tempInsertion.SubmitCurrentValuesToGroup()
        Next

        tempInsertion.ChangeValue("EntityType", "Project")
        For Each WellMembe As KeyValuePair(Of Project, Double) In AsReportingGroup.Projects
            tempInsertion.ChangeValue("Entity", WellMembe.Key.Name)
            tempInsertion.ChangeValue("ShareOfProduction", WellMembe.Value)
            tempInsertion.SubmitCurrentValuesToGroup()
        Next

    End Sub


    ''' <summary>
    ''' Name and Id come from the record passed in. All rows for the same run and group label are
    ''' then reopened to rebuild the members, and the three flags are read from the first row,
    ''' defaulting to False when null.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)

        Name = CStr(RS.Fields("GroupLabel").Value)
        Id = Utilities.RemoveDBNullsFromIdString(RS.Fields("Id").Value)

        RemoveAllEntities()


        ' Single quotes in the run id and the name are doubled so they stay inside the SQL string
        ' literals.
        Dim Sql As String = "SELECT * FROM ReportingGroup WHERE  Run = '" & Replace(RunID, "'", "''") & "' AND GroupLabel = '" & Replace(Name, "'", "''") & "'"

        Dim RSD As FutureRecordSet
        RSD = DatabaseToRead.OpenReadOnlyRecordSet(Sql)

        ' With no matching rows, the group stays empty and the flags keep their current values.
        If RSD.EOF Then
        Else
            RSD.MoveFirst()

            AndOrOptionIsAnd = Utilities.RemoveDBNullsFromBoolean(RSD.Fields("AndOrOptionIsAnd").Value, False)
            IsOnlyCurrentYearWells = Utilities.RemoveDBNullsFromBoolean(RSD.Fields("IsOnlyCurrentYearWells").Value, False)
            IsGroupOfNodes = Utilities.RemoveDBNullsFromBoolean(RSD.Fields("IsGroupOfNodes").Value, False)

            Do While RSD.EOF = False
                Dim TypeOfEntity As Type
                Dim EntityFound As EntityInModel
                Dim DoubleValue As Double
                ' Dummy rows and unknown types both leave the type as Nothing. An unknown type
                ' also raises an exclamation message, and the loop then goes on to the next row.
                Select Case CStr(RSD.Fields("EntityType").Value)
                    Case "Well"
                        TypeOfEntity = GetType(Well)
                    Case "Reservoir"
                        TypeOfEntity = GetType(Reservoir)
                    Case "Node"
                        TypeOfEntity = GetType(Node)
                    Case "HCField"
                        TypeOfEntity = GetType(HCField)
                    Case "Project"
                        TypeOfEntity = GetType(Project)
                    Case "Dummy" 'for all the reporting groups that need to be saved in the database but that have no entities... 
                        'the respective value is assigned to blanks to avoid a blank entitytype
                        TypeOfEntity = Nothing
                    Case Else
                        TypeOfEntity = Nothing
                        FUTUREApplication.RaiseMessage(String.Format("Reporting group '{0}' has entity of unknown type - {1}", Name, CStr(RSD.Fields("EntityType").Value)), FTR_MessageIcon.Exclamation)
                End Select

                ' A row adds a member only when this lookup returns an entity. Rows whose entity
                ' no longer exists in the model are skipped without any message.
                EntityFound = ParentModel.EntityFoundFromNameAndType(CStr(RSD.Fields("Entity").Value), TypeOfEntity, False)
                ' A null share is read as 1.0, so that entity then counts in full.
                DoubleValue = Utilities.RemoveDBNulls(RSD.Fields("ShareOfProduction").Value, 1.0)


                If EntityFound IsNot Nothing Then
                    ' Going through AddOrUpdateEntity means a repeated entity in the rows
                    ' overwrites its earlier share, so the last row read wins.
                    AddOrUpdateEntity(EntityFound, DoubleValue)
                End If
                RSD.MoveNext()
            Loop

        End If

        RSD.Close()
    End Sub

    ''' <summary>
    ''' The type test compares exact runtime types, so an instance of a subclass of Node, Reservoir,
    ''' Well, HCField or Project falls to the exception. An existing member's share is replaced
    ''' outright, not reduced to the lower value.
    ''' </summary>
    Public Sub AddOrUpdateEntity(ByVal EntityToAdd As EntityInModel, shareOfProduction As Double)

        CheckEntityParentRun(EntityToAdd)

        If EntityToAdd.GetType Is GetType(Node) Then
            Dim tempNode As Node = EntityToAdd.AsNode
            With Nodes
                If .ContainsKey(tempNode) Then
                    .Item(tempNode) = shareOfProduction
                Else : .Add(tempNode, shareOfProduction)
                End If
            End With
            tempNode = Nothing

        ElseIf EntityToAdd.GetType Is GetType(Reservoir) Then
            Dim tempReservoir As Reservoir = EntityToAdd.AsReservoir
            With Reservoirs
                If .ContainsKey(tempReservoir) Then
                    .Item(tempReservoir) = shareOfProduction
                Else : .Add(tempReservoir, shareOfProduction)
                End If
            End With
            tempReservoir = Nothing

        ElseIf EntityToAdd.GetType Is GetType(Well) Then
            Dim tempWell As Well = EntityToAdd.AsWellSegment
            With Wells
                If .ContainsKey(tempWell) Then
                    .Item(tempWell) = shareOfProduction
                Else : .Add(tempWell, shareOfProduction)
                End If
            End With
            tempWell = Nothing

        ElseIf EntityToAdd.GetType Is GetType(HCField) Then
            Dim tempHCField As HCField = EntityToAdd.AsHCField
            With HCFields
                If .ContainsKey(tempHCField) Then
                    .Item(tempHCField) = shareOfProduction
                Else : .Add(tempHCField, shareOfProduction)
                End If
            End With
            tempHCField = Nothing

        ElseIf EntityToAdd.GetType Is GetType(Project) Then
            Dim tempProject As Project = EntityToAdd.AsProject
            With Projects
                If .ContainsKey(tempProject) Then
                    .Item(tempProject) = shareOfProduction
                Else : .Add(tempProject, shareOfProduction)
                End If
            End With
            tempProject = Nothing

        Else
            Throw New ApplicationException("Invalid type. Reporting group cannot add " & EntityToAdd.Name)
        End If


        ' Flags the historical profile and weighted node list for rebuilding, so the next use
        ' reflects the new membership.
        RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)

    End Sub

    ''' <summary>
    ''' Removing an entity that is not a member changes nothing, since Dictionary.Remove then
    ''' returns False. The refresh is requested anyway, and the ByRef argument is never reassigned.
    ''' </summary>
    Public Sub RemoveEntity(ByRef EntityToRemove As EntityInModel)
        CheckEntityParentRun(EntityToRemove)

        If EntityToRemove.GetType Is GetType(Node) Then
            Nodes.Remove(EntityToRemove.AsNode)
        ElseIf EntityToRemove.GetType Is GetType(Reservoir) Then
            Reservoirs.Remove(EntityToRemove.AsReservoir)
        ElseIf EntityToRemove.GetType Is GetType(Well) Then
            Wells.Remove(EntityToRemove.AsWellSegment)
        ElseIf EntityToRemove.GetType Is GetType(HCField) Then
            HCFields.Remove(EntityToRemove.AsHCField)
        ElseIf EntityToRemove.GetType Is GetType(Project) Then
            Projects.Remove(EntityToRemove.AsProject)
        Else
            Throw New ApplicationException("Invalid type. Reporting group does not have entities of type " & EntityToRemove.GetType.ToString)
        End If

        RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
    End Sub

    ''' <summary>
    ''' Reports direct membership only. A well that belongs only through a listed reservoir, node,
    ''' field or project returns False, and unsupported types return False instead of throwing.
    ''' </summary>
    Public Function ContainsEntity(EntityToCheck As EntityInModel) As Boolean
        Select Case EntityToCheck.GetType()
            Case GetType(Node)
                Return Nodes.ContainsKey(EntityToCheck.AsNode)
            Case GetType(Reservoir)
                Return Reservoirs.ContainsKey(EntityToCheck.AsReservoir)
            Case GetType(Well)
                Return Wells.ContainsKey(EntityToCheck.AsWellSegment)
            Case GetType(HCField)
                Return HCFields.ContainsKey(EntityToCheck.AsHCField)
            Case GetType(Project)
                Return Projects.ContainsKey(EntityToCheck.AsProject)
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The group label column plays the role of the entity name in the ReportingGroup table.
    ''' </summary>
    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "GroupLabel"
    End Function

    Friend Overrides Function DatabaseTableName() As String
        Return "ReportingGroup"
    End Function

    ''' <summary>
    ''' Reporting groups keep no per-scenario data, which matches HasScenarioProperties returning
    ''' False.
    ''' </summary>
    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return Nothing
    End Function

    Protected Overrides Sub AddScenarioEntitiesForAllScenarios()
        'Intentionally do nothing
    End Sub

End Class
