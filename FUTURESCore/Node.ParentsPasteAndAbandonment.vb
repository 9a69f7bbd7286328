' Keeps each node in a tree of parent and child nodes inside a network, with an optional second
' upward link to a step-parent, and carries the forecast-time checks that abandon or shut in a
' node. The ParentNode and StepParentNode setters validate a change, detach the node from its old
' relative, attach it to the new one and then invalidate the cached upper and lower node lists up
' and down the tree; m_SetParentNetwork moves a whole branch between networks. Paste_INTERNAL
' either re-parents a node (cut inside one model) or builds or reuses a copy under the
' destination, fills it through CopySettingsAndRelatedEntitiesTo and recurses into the children.
' During a run, CheckForAbandonment compares rates with the top choke thresholds and calls
' Abandon, which always zeroes the time-step rates.
Partial Public Class Node
    Inherits Activity
    Implements IEntityWithGUI, IEntityWithPrimaryDiagram

    ''' <summary>
    ''' Counts the curbs held directly by this node plus every model curb whose target is not a Node
    ''' but whose WeightedNodes dictionary has this node as a key. For example, two own curbs and
    ''' one such curb on another entity give 3.
    ''' </summary>
    Public Function GetAllCurbsCount() As Integer
        Dim Temp As Integer = Curbs.Count
        For Each ThisCurb In Me.ParentModel.Curbs
            If Not TypeOf ThisCurb.EntityForModification Is Node Then
                If ThisCurb.EntityForModification.WeightedNodes.InternalDictionary.Keys.Contains(Me) Then _
                  Temp += 1
            End If
        Next
        Return Temp
    End Function

    ''' <summary>
    ''' Gives the same answer as GetAllCurbsCount() &gt; 0, but returns as soon as one matching curb
    ''' is found.
    ''' </summary>
    Public Function IsCurbIntendedForMePresent() As Boolean
        If Curbs.Any Then
            Return True
        Else
            For Each ThisCurb In Me.ParentModel.Curbs
                If Not TypeOf ThisCurb.EntityForModification Is Node Then
                    For Each ThisNode In ThisCurb.EntityForModification.WeightedNodes.InternalDictionary
                        If ThisNode.Key Is Me Then Return True
                    Next
                End If
            Next
            Return False
        End If
    End Function

    Public ReadOnly Property CurbsIndirectlySpecified As List(Of Curb)
        Get
            Return m_CurbsIndirectlySpecfied
        End Get
    End Property
    Friend ReadOnly Property CurbsActiveThisCalculation As List(Of Curb)
        Get
            Return m_CurbsActiveInThisCalculation
        End Get
    End Property

#Region "Parent / child nodes"

    Public ReadOnly Property ParentNetwork As Network
        Get
            Return m_ParentNetwork
        End Get
    End Property

    Public ReadOnly Property ForecastProperties As NodeProperties
        Get
            ' The first scenario entity holds the node's forecast state (status, uptime,
            ' abandonment thresholds), which the abandonment code below reads and changes.
            Return Me.ScenarioEntities(0)
        End Get
    End Property

    ''' <summary>
    ''' Moves this node and, through the recursion at the end, its whole branch into
    ''' NewParentNetwork, or out of any network when it is Nothing.
    ''' </summary>
    Private Sub m_SetParentNetwork(ByVal NewParentNetwork As Network)

        If m_ParentNetwork IsNot NewParentNetwork Then

            If m_ParentNetwork IsNot Nothing Then
                Me.RemoveMeFromCollectionOfParentEntityWithMap()
                ' If this node was the map's active entity, the selection moves to the old
                ' network's head node, or is cleared when this node is that head.
                If m_ParentNetwork.ActiveNode Is Me Then
                    If m_ParentNetwork.HeadNode IsNot Me Then
                        m_ParentNetwork.MapModel.ActiveEntityInModel = m_ParentNetwork.HeadNode
                    Else
                        m_ParentNetwork.MapModel.ActiveEntityInModel = Nothing
                    End If
                End If
            End If

            'NB temporarily setting the parentage in the following line as needed by m_RemoveMeAsStepParent
            m_ParentNetwork = NewParentNetwork

            If NewParentNetwork IsNot Nothing Then Me.AddMeToCollectionOfParentEntityWithMap()

            ' Step-child links point across the tree, so they are dropped here without recording
            ' user edits when the node changes network.
            m_RemoveMeAsStepParent(False)

            For Each NodeChild As Node In ChildNodes
                NodeChild.m_SetParentNetwork(NewParentNetwork)
            Next


        End If

    End Sub

    ''' <summary>
    ''' Reads ParentNode.Name directly, so it relies on every node that is not the head having a
    ''' parent.
    ''' </summary>
    Public ReadOnly Property ParentNodeAsString As String
        Get
            If IsHeadNode Then Return "<HEAD NODE>" Else Return Me.ParentNode.Name
        End Get
    End Property

    Public Property ParentNode As Node
        Get
            Return m_Parent
        End Get
        Set(ByVal value As Node)

            ' Setting the same parent again does nothing at all, including none of the validation
            ' below.
            If m_Parent IsNot value Then

                If value Is Me Then Throw New InvalidParentNodeException(Me.Name & " cannot be set to be its own parent node.")

                If value IsNot Nothing Then
                    ' Rejects a loop, such as making a grandchild the parent of its grandparent.
                    If value.IsDirectDescendentOf(Me) Then Throw New InvalidParentNodeException(value.Name & " cannot be set as the ParentNode For " & Me.Name & " since this would create a loop (the former is a descendant of the latter).")
                End If

                If m_ParentNetwork IsNot Nothing Then
                    If m_ParentNetwork.HeadNode Is Me Then Throw New InvalidParentNodeException("FUTURES - " & Me.Name & " Set Node.ParentNode - This node is the head node and so cannot be given a parent.")

                    ' A step-parent link is dropped whenever the node is detached or moves to
                    ' another network; connectors are deleted only when the network type also
                    ' differs.
                    If value Is Nothing OrElse (Not value.ParentNetwork Is m_ParentNetwork) Then
                        If StepParentNode IsNot Nothing Then StepParentNode = Nothing
                        If value IsNot Nothing AndAlso value.ParentNetwork.NetworkType <> m_ParentNetwork.NetworkType Then
                            'i.e. if you are moving this node from say production to WI, any connectors will be invalid, so assume user intends them to be deleted
                            For Each ThisConnectorConnectedToMe In Connectors.ToArray
                                ThisConnectorConnectedToMe.Delete(Nothing)
                            Next
                        End If
                    End If
                End If

                ' Detaches from the old parent first so its child list, cached node lists and
                ' profile refresh no longer include this node.
                If m_Parent IsNot Nothing Then
                    m_Parent.ChildNodes.Remove(Me)
                    m_Parent.ResetNodesCollectionsBecauseDescendentChanged()
                    m_Parent.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)

                    m_Parent.NotifyPropertyChanged("ParentNode")

                ElseIf Not Me.PictogramProps Is Nothing Then
                    ' Only reached when the node had no parent, so value is not Nothing here. The
                    ' pictogram is placed 100 to 149 units right of and below the new parent, for
                    ' example parent Left 400 gives x from 500 to 549.
                    Dim x As Single = value.LeftCoordinate + 100 + Utilities.RndGenerator.Next(50)
                    Dim y As Single = value.TopCoordinate + 100 + Utilities.RndGenerator.Next(50)
                    Me.PictogramProps.UpdateCoordinates(x, y, True)
                End If

                m_Parent = value

                If m_Parent Is Nothing Then
                    m_SetParentNetwork(Nothing)
                    ' Leaving here skips the status and uptime updates at the end, so a detached
                    ' node's scenario properties are not refreshed.
                    Exit Property
                Else
                    m_Parent.ChildNodes.Add(Me)
                    m_Parent.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                    m_Parent.ResetNodesCollectionsBecauseDescendentChanged()
                    Me.ResetUpperNodesCollectionsBecauseAncestorChanged()
                    ' Nodes under one parent must share its network, so a parent in another
                    ' network pulls this node and its branch across.
                    If Not m_Parent.ParentNetwork Is m_ParentNetwork Then
                        m_SetParentNetwork(m_Parent.ParentNetwork)
                    End If

                    m_Parent.NotifyPropertyChanged("ParentNode")
                End If

                ' Once the tree is final, each scenario's status and uptime factors are recomputed
                ' for this node and the nodes below it.
                For Each ThisNodeProperty As NodeProperties In Me.ScenarioEntities.Cast(Of NodeProperties)()
                    ThisNodeProperty.UpdateStatusWithChangeInParentStatus()
                Next

                For Each ThisNodeProperty As NodeProperties In Me.ScenarioEntities
                    ThisNodeProperty.UpdateUptimeFactorsForMeAndLowerNodes()
                Next

            End If

        End Set

    End Property

    ''' <summary>
    ''' Deletes the branch below (child nodes and wells) and the planned changes, curbs, payments and links on this
    ''' node, then takes it out of its parent's branch and so out of its network.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
        ' ToArray takes a snapshot, so the loop does not enumerate the lists that these deletions
        ' may change.
        For Each E As EntityInModel In ChildNodes.Cast(Of EntityInModel).Concat(PlannedChanges).Concat(Curbs).Concat(RecurrentPayments).Concat(Connectors).ToArray
            E.Delete(m_UserEditSpecificallyForDeletingThisEntity)
        Next
        MyBase.Delete_EntitySpecific()
        ' Going through the ParentNode setter removes the node from its parent's children and
        ' clears its network.
        If m_Parent IsNot Nothing Then ParentNode = Nothing
    End Sub

    ''' <summary>
    ''' The step-parent is cleared first so that the old step-parent is never the parent and
    ''' step-parent at once while the links are swapped.
    ''' </summary>
    Public Sub SwopParentAndStepParent()
        If Me.StepParentNode IsNot Nothing Then
            Dim NewParent As Node = Me.StepParentNode
            Dim NewStepParent As Node = Me.ParentNode
            Me.StepParentNode = Nothing
            Me.ParentNode = NewParent
            Me.StepParentNode = NewStepParent
        End If
    End Sub

    Public Property StepParentNode As Node
        Get
            Return m_StepParent
        End Get
        Set(value As Node)
            ' A step-parent may not come from this node's own branch. AllLowerNodes can be
            ' Nothing, in which case this check is skipped.
            If (value IsNot Nothing) AndAlso (AllLowerNodes IsNot Nothing) AndAlso AllLowerNodes.Contains(value) Then
                Throw New InvalidParentNodeException(value.Name & " is a descendant of " & Me.Name & " and so cannot be the latter's step-parent")
            End If

            If m_ParentNetwork IsNot Nothing Then
                ' Unlike the ParentNode setter, this check runs before the equality test, so a
                ' head node rejects any assignment, even Nothing.
                If m_ParentNetwork.HeadNode Is Me Then Throw New InvalidParentNodeException("FUTURES - " & Me.Name & " Set Node.ParentNode - This node is the head node and so cannot be given a parent.")
            End If

            If Not value Is m_StepParent Then

                ' Mirrors the ParentNode setter: the old step-parent forgets this node, then the
                ' new one adopts it, and both refresh their profiles and cached lower-node lists.
                If Not m_StepParent Is Nothing Then
                    m_StepParent.StepChildNodes.Remove(Me)
                    m_StepParent.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                    m_StepParent.ResetNodesCollectionsBecauseDescendentChanged()
                    m_StepParent.NotifyPropertyChanged("StepParentNode")
                End If

                m_StepParent = value

                If Not m_StepParent Is Nothing Then
                    m_StepParent.StepChildNodes.Add(Me)
                    m_StepParent.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                    m_StepParent.ResetNodesCollectionsBecauseDescendentChanged()
                    Me.ResetUpperNodesCollectionsBecauseAncestorChanged()
                    m_StepParent.NotifyPropertyChanged("StepParentNode")
                End If

                For Each ThisNodeProperty As NodeProperties In Me.ScenarioEntities
                    ThisNodeProperty.UpdateUptimeFactorsForMeAndLowerNodes()
                Next

            End If
        End Set
    End Property

    Public ReadOnly Property StepParentNodeAsString As String
        Get
            If Me.StepParentNode Is Nothing Then
                Return String.Empty
            Else
                Return Me.StepParentNode.Name
            End If
        End Get
    End Property

#End Region

#Region "Copy + paste entity"
    ''' <summary>
    ''' Copies this node's own settings, then matches or creates the planned changes, curbs and
    ''' recurrent payments for AnotherNode, which may sit in another model.
    ''' </summary>
    Public Sub CopySettingsAndRelatedEntitiesTo(ByVal AnotherNode As Node)
        Me.CopySettingsTo(AnotherNode)

        For Each ThisPlannedChange As PlannedChange In Me.PlannedChanges
            Dim AnotherPlannedChangeName As String
            Dim AnotherPlannedChange As PlannedChange
            AnotherPlannedChangeName = ThisPlannedChange.Name
            ' Planned change names are carried over by replacing this node's name, so "WellA_Shut"
            ' copied onto WellB becomes "WellB_Shut".
            AnotherPlannedChangeName = AnotherPlannedChangeName.Replace(Me.Name, AnotherNode.Name)
            AnotherPlannedChange = AnotherNode.ParentModel.PlannedChangeFoundFromName(AnotherPlannedChangeName, False)
            ' An existing entity with the derived name is reused only if it already targets
            ' AnotherNode; otherwise the name is checked and a new one is created.
            If AnotherPlannedChange Is Nothing OrElse (Not AnotherPlannedChange.EntityForModification Is AnotherNode) Then
                AnotherNode.ParentModel.NameCheck(AnotherPlannedChangeName, Nothing, True)
                AnotherPlannedChange = New PlannedChange(AnotherNode.ParentModel, AnotherPlannedChangeName)
                AnotherPlannedChange.EntityForModification = AnotherNode
            End If
            ThisPlannedChange.CopySettingsTo(AnotherPlannedChange)

        Next

        ' Iterates a copy of the Curbs list; the target is assigned after CopySettingsTo, so the
        ' curb ends up targeting AnotherNode whatever was copied.
        For Each ThisCurb As Curb In Me.Curbs.GetRange(0, Me.Curbs.Count)
            Dim AnotherCurbName As String
            Dim AnotherCurb As Curb
            AnotherCurbName = ThisCurb.Name
            AnotherCurbName = AnotherCurbName.Replace(Me.Name, AnotherNode.Name)
            AnotherCurb = AnotherNode.ParentModel.CurbFoundFromName(AnotherCurbName, False)
            If AnotherCurb Is Nothing OrElse (Not AnotherCurb.EntityForModification Is AnotherNode) Then
                AnotherNode.ParentModel.NameCheck(AnotherCurbName, Nothing, True)
                AnotherCurb = New Curb(AnotherNode.ParentModel, AnotherCurbName)
            End If
            ThisCurb.CopySettingsTo(AnotherCurb)

            AnotherCurb.EntityForModification = AnotherNode
        Next

        For Each ThisRecurrentPayment As RecurrentPayment In Me.RecurrentPayments.GetRange(0, Me.RecurrentPayments.Count)
            Dim AnotherRecurrentPaymentName As String = ThisRecurrentPayment.Name
            ' Payment names are not rewritten, so in the same model the lookup finds this node's
            ' own payment, whose ParentNode is not AnotherNode, and a new payment is created.
            Dim AnotherRecurrentPayment As RecurrentPayment = AnotherNode.ParentModel.RecurrentPaymentFoundFromName(ThisRecurrentPayment.Name, False)
            If AnotherRecurrentPayment Is Nothing OrElse (Not AnotherRecurrentPayment.ParentNode Is AnotherNode) Then
                AnotherNode.ParentModel.NameCheck(AnotherRecurrentPaymentName, Nothing, True)
                AnotherRecurrentPayment = New RecurrentPayment(AnotherNode.ParentModel, AnotherRecurrentPaymentName)
                AnotherRecurrentPayment.ParentNode = AnotherNode
            End If
            ThisRecurrentPayment.CopySettingsTo(AnotherRecurrentPayment)
        Next

    End Sub

    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        Dim AnotherNode As Node = CType(AnotherEntity, Node)
        AnotherNode.KeyNode = Me.KeyNode
        AnotherNode.IsSalesPoint = Me.IsSalesPoint
        AnotherNode.SalesAllocationMethod = Me.SalesAllocationMethod
        If Me.CategoryForSalesAllocation IsNot Nothing Then
            AnotherNode.CategoryForSalesAllocation = AnotherNode.ParentModel.CategoryFoundFromName(Me.CategoryForSalesAllocation.Name, False)
        Else
            AnotherNode.CategoryForSalesAllocation = Nothing
        End If
        AnotherNode.ReportFlowPressureRelationFlag = Me.ReportFlowPressureRelationFlag

        'Copy coordinates
        Dim AnotherModel As Model = AnotherNode.ParentModel
        ' Coordinates and reporting-group membership are copied only across models; within one
        ' model the paste code positions the copy itself.
        If Not AnotherModel Is ParentModel Then
            AnotherNode.XCoordinate = Me.XCoordinate
            AnotherNode.YCoordinate = Me.YCoordinate

            'Copy reporting groups
            If AnotherModel.MeAsForecastRun Is Nothing Then
                'if this is the base-case, then the reporting group included wells list would be NOTHING (the database is taken directly from the parent ForecastDef
                Dim MyReportingGroups As List(Of ReportingGroup) = Me.GetReportingGroupsContainingMeInDefinition
                Dim AnotherNetworkReportingGroups As List(Of ReportingGroup) = AnotherModel.ReportingGroups
                ' Groups are matched by name and the first match takes the same fraction, read
                ' from the Wells dictionary for base-type nodes and from Nodes otherwise.
                For Each MyContainingReportingGroup As ReportingGroup In MyReportingGroups
                    For Each AnotherReportingGroup As ReportingGroup In AnotherNetworkReportingGroups
                        If AnotherReportingGroup.Name = MyContainingReportingGroup.Name Then
                            Dim OriginalReportingFraction As Double
                            If Me.NodeTypeIsBase Then
                                OriginalReportingFraction = MyContainingReportingGroup.Wells.Item(CType(Me, Well))
                            Else
                                OriginalReportingFraction = MyContainingReportingGroup.Nodes.Item(Me)
                            End If

                            AnotherReportingGroup.AddOrUpdateEntity(AnotherNode, OriginalReportingFraction)
                            Exit For
                        End If
                    Next
                Next
            End If

        End If

        If Me.PictogramProps IsNot Nothing And AnotherNode.PictogramProps IsNot Nothing Then Me.PictogramProps.CopySettingsTo(AnotherNode.PictogramProps)

        If Me.StepParentNode IsNot Nothing Then
            ' The step-parent is resolved by name in the destination model. It is accepted only if
            ' it shares AnotherNode's network, is not below it and is not already its parent;
            ' otherwise the miss is recorded in the application-wide
            ' NodesMissingStepParentAfterPaste list.
            Dim AnotherNodeStepParentNode As Node = AnotherNode.ParentModel.NodeFoundFromName(Me.StepParentNode.Name, False, False)
            Dim IsStepParentSet As Boolean = False
            If AnotherNodeStepParentNode IsNot Nothing AndAlso _
                (AnotherNodeStepParentNode.ParentNetwork Is AnotherNode.ParentNetwork And _
                Not AnotherNode.AllLowerNodes.Contains(AnotherNodeStepParentNode) And _
                Not AnotherNodeStepParentNode Is AnotherNode.ParentNode) Then
                AnotherNode.StepParentNode = AnotherNodeStepParentNode
                IsStepParentSet = True
            End If
            If Not IsStepParentSet Then
                Dim SingleStepParentMissingDuringPaste As New StepParentMissingDuringPaste
                SingleStepParentMissingDuringPaste.ForNode = AnotherNode
                SingleStepParentMissingDuringPaste.NameMissed = Me.StepParentNode.Name
                FUTUREApplication.Instance.NodesMissingStepParentAfterPaste.Add(SingleStepParentMissingDuringPaste)
            End If
        End If

    End Sub

    Public Overrides Function IsValidForPaste(ByVal Destination As EntityInModel) As Boolean
        If Destination Is Nothing Then Return False
        ' Compares exact runtime types, so a Well destination, or any other subclass, is rejected.
        Return Destination.GetType Is GetType(Node)
    End Function


    ''' <summary>
    ''' A head node pastes onto the destination's active head node; any other node pastes under the
    ''' destination node whose name matches its current parent's name.
    ''' </summary>
    Public Overrides Sub PasteToModel(ByVal DestinationModel As Model, ByVal CutOrCopy As CutCopyStates, ByVal Parent_Edit As UserEdit, Optional ByVal IncludeSubEntities As Boolean = True)
        Dim AnotherNode As Node
        If Me.IsHeadNode Then
            AnotherNode = DestinationModel.ActiveNetwork.HeadNode
        Else
            AnotherNode = DestinationModel.NodeFoundFromName(Me.ParentNode.Name, False, False)
        End If
        If AnotherNode IsNot Nothing Then
            Me.PasteToEntity(AnotherNode, CutOrCopy, Parent_Edit, IncludeSubEntities)
        Else
            Throw New System.ApplicationException("Unable to paste " & Me.Name & " since there is no matching destination Parent Node called " & Me.ParentNode.Name)
        End If
    End Sub

    Public Overrides Sub PasteToEntity(ByVal Destination As EntityInModel, ByVal CutOrCopy As CutCopyStates, ByVal Parent_Edit As UserEdit, Optional ByVal IncludeSubEntities As Boolean = True)
        Me.Paste_INTERNAL(Destination, Nothing, CutOrCopy, Parent_Edit, IncludeSubEntities)
    End Sub

    Private Sub Paste_INTERNAL(ByVal Destination As EntityInModel, ByVal firstNodePasted As Node, ByVal CutOrCopy As CutCopyStates, ByVal Parent_Edit As UserEdit, ByVal IncludeSubEntities As Boolean)
        If Destination.GetType IsNot GetType(Node) Then
            Err.Raise(7000, "Node.Paste", "Unable to paste " & Me.Name & " to " & Destination.Name & " since it is not a node. Please contact Evvezo")
        End If

        Dim AnotherNode As Node = CType(Destination, Node)

        ' Nodes may only move between networks of the same type; ParentNode would otherwise delete
        ' their connectors.
        If AnotherNode.ParentNetwork.NetworkType <> Me.ParentNetwork.NetworkType Then
            Throw New FUTUREException("Paste operation has been cancelled, since it is not possible to paste to a different type of network (e.g. from a production network to a water injection network).")
        End If

        ' Width of the random horizontal jitter below: Next(20) adds 0 to 19.
        Const x As Integer = 20
        Dim X_Offset As Single
        Dim Y_Offset As Single
        ' When the parent changes, every node in the branch shifts by the same
        ' parent-to-destination offset, keeping its layout. For example, old parent Left 200 and
        ' destination Left 500 give X_Offset 300, so a node at 250 lands at 550.
        If (Not (Me.ParentNetwork.HeadNode Is Me)) AndAlso (Me.ParentNode IsNot AnotherNode) Then
            'NB if pasting this node to be a head node, then there would be no parent node, in which case do nothing
            X_Offset = AnotherNode.LeftCoordinate - Me.ParentNode.LeftCoordinate
            Y_Offset = AnotherNode.TopCoordinate - Me.ParentNode.TopCoordinate
        Else
            ' Otherwise the node lands level with the destination and 100 to 119 units to its
            ' right.
            X_Offset = AnotherNode.LeftCoordinate - Me.LeftCoordinate + 100 + Utilities.RndGenerator.Next(x)
            Y_Offset = AnotherNode.TopCoordinate - Me.TopCoordinate
        End If

        ' A cut within one model just re-parents the original node, so no copy is created and
        ' nothing is deleted.
        If CutOrCopy = CutCopyStates.ftCut And Me.ParentModel Is AnotherNode.ParentModel Then
            'Do not create a new paste
            Me.ParentNode = AnotherNode
            Me.PictogramProps.UpdateCoordinates(Me.LeftCoordinate + X_Offset, Me.TopCoordinate + Y_Offset, True)
        Else
            Dim ThisNodeNewName As String = Me.Name
            Dim AnotherNodesEquivalentNode As Node
            ' Base-type nodes are looked up among well segments, the others among nodes. A name
            ' match is reused only when the application is set to Overwrite.
            If Me.NodeTypeIsBase Then
                AnotherNodesEquivalentNode = AnotherNode.ParentModel.WellSegmentFoundFromName(ThisNodeNewName, False)
            Else
                AnotherNodesEquivalentNode = AnotherNode.ParentModel.NodeFoundFromName(ThisNodeNewName, False, False)
            End If
            Dim IsNewNode As Boolean
            If AnotherNodesEquivalentNode Is Nothing Then
                IsNewNode = True
            Else
                If FUTUREApplication.Instance.OverwriteOrCreateCopyStatus = OverwriteOrCreateCopyStates.Overwrite Then
                    IsNewNode = False
                Else
                    IsNewNode = True
                End If
            End If

            Dim ThisNodePasteCopy As Node
            If Not IsNewNode Then
                ThisNodePasteCopy = AnotherNodesEquivalentNode
                Dim UserEdit As New UserEdit(ThisNodePasteCopy, Parent_Edit)
            Else
                AnotherNode.ParentNetwork.ParentModel.NameCheck(ThisNodeNewName, Nothing, True)
                If Me.NodeTypeIsBase Then
                    Dim MappedReservoir As Reservoir
                    ' Within one model the well keeps its reservoir; across models a reservoir
                    ' with the same name is used, and it is pasted first when the destination
                    ' lacks it.
                    If Me.ParentNetwork.ParentModel Is AnotherNode.ParentModel Then
                        MappedReservoir = Me.AsWellSegment.ParentReservoir
                    Else
                        MappedReservoir = AnotherNode.ParentModel.ReservoirFoundFromName(Me.AsWellSegment.ParentReservoir.Name, False)
                        If MappedReservoir Is Nothing Then
                            Me.AsWellSegment.ParentReservoir.PasteToModel(AnotherNode.ParentModel, CutCopyStates.ftCopy, Parent_Edit, True)
                            MappedReservoir = AnotherNode.ParentModel.ReservoirFoundFromName(Me.AsWellSegment.ParentReservoir.Name, True)
                        End If
                    End If
                    ThisNodePasteCopy = New Well(AnotherNode, MappedReservoir, ThisNodeNewName)
                Else
                    ThisNodePasteCopy = New Node(AnotherNode.ParentModel, ThisNodeNewName, True)
                    ThisNodePasteCopy.ParentNode = AnotherNode
                End If
                Dim UserEdit As New UserEdit(ThisNodePasteCopy, Parent_Edit)
                UserEdit.NewlyCreatedEntityFlag = True
            End If

            Me.CopySettingsAndRelatedEntitiesTo(ThisNodePasteCopy)

            ' Only new non-base copies are moved by the offset; new wells and reused nodes keep
            ' their positions.
            If IsNewNode Then
                If Not Me.NodeTypeIsBase Then _
                    ThisNodePasteCopy.PictogramProps.UpdateCoordinates(Me.LeftCoordinate + X_Offset, Me.TopCoordinate + Y_Offset, True)
            End If


            'Paste child nodes
            If IncludeSubEntities Then

                'Set first pasted node if needed
                If firstNodePasted Is Nothing Then firstNodePasted = ThisNodePasteCopy

                Dim ChildNodesList As New List(Of Node)
                ' A snapshot is needed because pasting and cut-deletions change the ChildNodes
                ' lists during the loop.
                ChildNodesList.AddRange(Me.ChildNodes)
                For Each ChildNode As Node In ChildNodesList
                    'Only create new nodes for nodes other than the dragged (and therefore copied) first node
                    If ChildNode IsNot firstNodePasted Then
                        ChildNode.Paste_INTERNAL(ThisNodePasteCopy, firstNodePasted, CutOrCopy, Parent_Edit, True)
                    End If
                Next
            End If

            ' The outermost call finishes last, so the top pasted node ends up as the map's active
            ' entity.
            ThisNodePasteCopy.ParentNetwork.MapModel.ActiveEntityInModel = ThisNodePasteCopy


            'Delete original node if cut
            If CutOrCopy = CutCopyStates.ftCut Then Me.Delete(Nothing)
        End If


    End Sub

#End Region


#Region "Abandonment issues"
    ''' <summary>
    ''' Runs once per time step. The first threshold that triggers abandons the node and exits, so
    ''' only one reason is recorded.
    ''' </summary>
    Public Sub CheckForAbandonment()
        If (Not Utilities.IsWithinTolerance(Me.RatesCD.Oil + Me.RatesCD.Water + Me.RatesCD.TotalGas, 0, 0.000001)) Then 'The node is connected to a pipeline and so would have flowrate of zero if abandoned
            ' For base-type nodes and multi-completion wells the test uses the pipeline table
            ' rates, scaled by RateMultiplierInCurrentTimeStep; a rate that is zero or negative
            ' skips its test.
            If Me.NodeTypeIsBase Or Me.ForecastProperties.IsMultiCompletionWell Then
                If Me.PipelineTableCalculation IsNot Nothing Then 'Although some curves may be abandoned some may have a node is still operating within.
                    ' When the current step reuses base-forecast results, the node only follows
                    ' the base node's abandonment if that took place on or before the start of
                    ' this step.
                    If Me.ParentModel.MeAsForecastRun.IsUsingResultsFromBaseForecastInCurrentTimeStep = True Then
                        Dim BaseNode As Node
                        BaseNode = Me.ParentModel.MeAsForecastRun.BaseForecastRunInRollup.NodeFoundFromName(Me.Name, True, True)
                        If BaseNode.ForecastProperties.Status = NodeStates.Abandoned And BaseNode.ForecastProperties.DateAbandoned <= Me.ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep Then
                            Me.Abandon(BaseNode.ForecastProperties.AbandonmentReason)
                        End If
                    Else
                        With Me.PipelineTableCalculation
                            Dim LMRate As Double = .Oil_lm
                            If LMRate > 0 And LMRate * Me.RateMultiplierInCurrentTimeStep < Me.ForecastProperties.TopChoke.AbandonmentOilRate Then
                                Me.Abandon("Below abandonment oil rate")
                                Exit Sub
                            End If
                            LMRate = .Gas_lm
                            If LMRate > 0 And LMRate * Me.RateMultiplierInCurrentTimeStep < Me.ForecastProperties.TopChoke.AbandonmentGasRate Then
                                Me.Abandon("Below abandonment produced gas rate")
                                Exit Sub
                            End If
                        End With
                    End If
                End If
            Else 'if not base case node then
                ' Rates are divided by uptime, so oil of 80 at uptime 0.8 is compared as 100 with
                ' AbandonmentOilRate.
                If Me.RatesCD.Oil > 0 And (Me.RatesCD.Oil / Me.ForecastProperties.Uptime) < Me.ForecastProperties.TopChoke.AbandonmentOilRate Then
                    Me.Abandon("Below abandonment oil rate")
                    Exit Sub
                End If
                If Me.RatesCD.ProducedGas > 0 And (Me.RatesCD.ProducedGas / Me.ForecastProperties.Uptime) < Me.ForecastProperties.TopChoke.AbandonmentGasRate Then
                    Me.Abandon("Below abandonment produced gas rate")
                    Exit Sub
                End If
            End If
            If Not Me.NodeTypeIsBase Then
                If Me.RatesCD.Water > 0 Then
                    ' Water cut is water over water plus oil, for example 30 and 70 give 0.3,
                    ' compared with AbandonmentWaterCut.
                    If Me.RatesCD.Water / (Me.RatesCD.Water + Me.RatesCD.Oil) > Me.ForecastProperties.TopChoke.AbandonmentWaterCut Then
                        Me.Abandon("Above abandonment water-cut")
                        Exit Sub
                    End If
                End If
                If Me.RatesCD.ProducedGas > 0 And Me.RatesCD.Oil > 0 Then
                    If Me.RatesCD.ProducedGas / Me.RatesCD.Oil > Me.ForecastProperties.TopChoke.AbandonmentPGOR Then
                        Me.Abandon("Above abandonment produced gas : oil ratio")
                        Exit Sub
                    End If
                End If
            End If
        End If

        'No need to calculate the minimum fot various other sub functions if the variant is to be abandoned due to parent cases logic
        If Me.ParentModel.MeAsForecastRun.ForecastDefinition.IsVariant Then
            Dim ParentNodeProperties As NodeProperties = Me.ParentModel.MeAsForecastRun.ForecastDefinition.ParentStandardForecastDefinition.ForecastRun.NodeFoundFromName(Me.Name, True, True).ForecastProperties
            If ParentNodeProperties.Status = NodeStates.Abandoned And ParentNodeProperties.DateAbandoned <= Me.ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep Then
                Me.Abandon("Abandoned in parent Standard Forecast (reason = '" & ParentNodeProperties.AbandonmentReason & "'). ")
            End If
        End If
    End Sub

    Public Overridable Sub Abandon(ByVal Reason As String)
        Dim Log As LogEntry
        'Note: this procedure will not execute in incremental forecasts
        If Me.ForecastProperties.Status > NodeStates.AbandonedInImpactCalculation Then
            If Not Me.ParentModel.MeAsForecastRun.IsCalculatingImpacts Then
                Me.ForecastProperties.SetAbandonment(Reason, Me.ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep)
                Log = New LogEntry
                Log.AboutEntity = Me
                Log.TextOfEntry = "Abandoned - " & Reason
                Log.WriteAndClear()
            Else
                ' During impact calculations the abandonment is only provisional: no date or log
                ' is written, and ReopenIfAbandonedInImpactCalculation can restore Enabled.
                Me.ParentModel.MeAsForecastRun.HasNodesAbandonedInImpactCalculation = True
                Me.ForecastProperties.Status = NodeStates.AbandonedInImpactCalculation
            End If
        End If

        Me.SetRatesAndVolumesInTimeStepToZero()

    End Sub

#End Region

    ''' <summary>
    ''' Resets the node's flowing rates, the optional composition terms and its pressures, so
    ''' nothing from the abandoned step is passed up to the parent.
    ''' </summary>
    Friend Overridable Sub SetRatesAndVolumesInTimeStepToZero()

        'Set flowing rates to zero - this prevents the UpdateRatesToParent operation (run after the wells iteration) from causing problems (since all is reset)
        Me.SetAllRateTermsToNothing()
        Me.RatesCD = New DoubleFluidSet
        If Me.ParentModel.TrackOilAndGasComposition Then
            Me.CO2CD = 0
            Me.H2SCD = 0
            Me.OtherCD = 0
            Me.N2CDRate = 0
            Me.SumOfGasComponentsCD = 0
            Me.OilMassCDRate = 0
            Me.GasMassCDRate = 0
            ' Indices 1 to 7 of CiCDRate are cleared.
            For i As Integer = 1 To 7
                Me.CiCDRate(i) = 0
            Next
        End If

        Me.RatesToParentCD = New DoubleFluidSet
        CO2ToParentCD = 0
        H2SToParentCD = 0
        ManifoldPressure = 0
        OutletPressure = 0

    End Sub

    ''' <summary>
    ''' Unlike abandonment, this clears neither the rate terms nor the pressures, and it recurses
    ''' through m_ChildNodes (but not step-children) so the whole branch is shut in for this step.
    ''' </summary>
    Public Sub ShutInForCurrentTimeStep()
        ' A status at or below AbandonedInImpactCalculation is kept, so an abandoned node is not
        ' turned into a shut-in one.
        If Me.ForecastProperties.Status > NodeStates.AbandonedInImpactCalculation Then _
          Me.ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep
        'Set flowing rates to zero - this prevents the UpdateRatesToParent operation (run after the wells iteration) from causing problems (since all is reset)
        Me.RatesCD = New DoubleFluidSet
        If Me.ParentModel.TrackOilAndGasComposition Then
            Me.CO2CD = 0
            Me.H2SCD = 0
            Me.OtherCD = 0
            Me.N2CDRate = 0
            Me.SumOfGasComponentsCD = 0
            Me.OilMassCDRate = 0
            Me.GasMassCDRate = 0
            For i As Integer = 1 To 7
                Me.CiCDRate(i) = 0
            Next
        End If

        Me.RatesToParentCD = New DoubleFluidSet
        CO2ToParentCD = 0
        H2SToParentCD = 0
        For Each ThisChildNode As Node In Me.m_ChildNodes
            ThisChildNode.ShutInForCurrentTimeStep()
        Next
    End Sub

    Friend Sub ReopenIfAbandonedInImpactCalculation()
        If Me.ForecastProperties.Status = NodeStates.AbandonedInImpactCalculation Then _
        Me.ForecastProperties.Status = NodeStates.Enabled
    End Sub

    Friend Sub ReopenIfShutIn()
        If Me.ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep Then _
        Me.ForecastProperties.Status = NodeStates.Enabled
    End Sub

    ''' <summary>
    ''' Initialises depth-first: the base class, then each child's branch, then this node's
    ''' sales-allocation profiles.
    ''' </summary>
    Public Overrides Sub Initialise()
        MyBase.Initialise()
        For Each ChildNode As Node In m_ChildNodes
            ChildNode.Initialise()
        Next

        If Me.IsUsingWellPathRatesForSalesAllocation Then
            m_PathProfilesForWellsInTranche = New Dictionary(Of Well, DatabaseProductionProfile)
            ' Creates one empty profile per well under the network head that is included in the
            ' forecast, sized to the run's number of calculation steps, with dates taken from the
            ' forecast run.
            For Each ThisConnectedNode In Me.ParentNetwork.HeadNode.AllLowerNodes
                If TypeOf ThisConnectedNode Is Well Then
                    Dim ConnectedWell = CType(ThisConnectedNode, Well)
                    If ConnectedWell.IsIncludedInForecast Then
                        Dim WellPathProfile As New DatabaseProductionProfile
                        WellPathProfile.Entity = ConnectedWell
                        WellPathProfile.DatesTakenFromParentForecastRunTimeStepArray = True
                        WellPathProfile.ReDimArrays(Me.ParentModel.MeAsForecastRun.NumberOfCalculationSteps, False)
                        Me.PathProfilesForWellsInTranche.Add(ConnectedWell, WellPathProfile)
                    End If
                End If
            Next
        End If

    End Sub


    Private Sub m_RemoveMeAsStepParent(ByVal isRecordingUserEditInfo As Boolean)
        'This collection changes in itself, and so need to be be iterated using a copy
        Dim CollectionCopy As New List(Of Node)
        CollectionCopy.AddRange(Me.m_StepChildNodes)
        For Each ChildNode As Node In CollectionCopy
            If isRecordingUserEditInfo Then
                ' The UserEdit is created under this node's deletion edit only when the caller
                ' asks for edit recording.
                Dim ChildNodeEdit As New UserEdit(ChildNode, Me.m_UserEditSpecificallyForDeletingThisEntity)
            End If
            ChildNode.StepParentNode = Nothing
            ChildNode.NotifyPropertyChanged("StepParent")
        Next
    End Sub

    ''' <summary>
    ''' Clears this node's cached lower-node lists and walks up through both parent and step-parent.
    ''' It stops at the head node, or at once when the model is closing. For example, a reset at a
    ''' well clears the well, its manifold and the head.
    ''' </summary>
    Friend Sub ResetNodesCollectionsBecauseDescendentChanged()
        m_ProducibleWellSegments = Nothing
        m_AllLowerNodes = Nothing
        m_DirectLowerNodes = Nothing
        If (Not Me.IsHeadNode) AndAlso (Not Me.ParentModel.IsClosing) Then
            If Me.ParentNode IsNot Nothing Then Me.ParentNode.ResetNodesCollectionsBecauseDescendentChanged()
            If Me.StepParentNode IsNot Nothing Then Me.StepParentNode.ResetNodesCollectionsBecauseDescendentChanged()
        End If
    End Sub

    ''' <summary>
    ''' The downward counterpart: clears cached upper-node lists here and in every child and
    ''' step-child branch, because their ancestors changed.
    ''' </summary>
    Friend Sub ResetUpperNodesCollectionsBecauseAncestorChanged()
        'Also reset all lower nodes as their AllUpper list will need to be changed
        m_AllUpperNodes = Nothing
        m_DirectUpperNodes = Nothing
        If Not Me.ParentModel.IsClosing Then
            For Each ChildNode In Me.ChildNodes
                ChildNode.ResetUpperNodesCollectionsBecauseAncestorChanged()
            Next
            For Each ChildNode In Me.StepChildNodes
                ChildNode.ResetUpperNodesCollectionsBecauseAncestorChanged()
            Next
        End If
    End Sub

    Friend Sub ResetProducibleWellSegmentsList()
        m_ProducibleWellSegments = Nothing
    End Sub

    Public ReadOnly Property PlannedChanges As List(Of PlannedChange)
        Get
            Return m_PlannedChanges
        End Get
    End Property

    Public ReadOnly Property RecurrentPayments As List(Of RecurrentPayment)
        Get
            Return m_RecurrentPayments
        End Get
    End Property

End Class
