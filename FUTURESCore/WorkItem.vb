' WorkItem is one entry in a work sequence's ordered WorkItems list. It either stands alone under
' its own name or is linked to an activity's properties, and when linked it takes that activity's
' name. Creating, deleting or reordering an item changes the parent WorkSequenceProperties list
' and then calls CalculateDates, and the computed dates come back through SetStartDate and
' SetCompletionDate. Unlinked items are also held in the model's OtherWorkItems collection, so the
' ActivityBaseProps and Name setters keep that collection and the activity's ImplementationWork
' back-reference in step. The default property finds the same-named item in another scenario,
' which the duration distribution relies on.
Imports FutureUtilities.Utilities

Public Class WorkItem
    ''' <summary>
    ''' Create a WorkItem within a given sequence
    ''' </summary>
    Public Sub New(ByVal ParentSequenceProps As WorkSequenceProperties, ByVal NameOfWorkItem As String)
        ' The parent is stored first, and the name is checked against the model before it is
        ' accepted.
        m_ParentSequenceProperties = ParentSequenceProps
        ParentSequenceProps.ParentModel.NameCheck(NameOfWorkItem, Nothing, True)
        m_Name = NameOfWorkItem
        ' A new item has no activity link, so it joins the model's collection of standalone items.
        ParentSequenceProps.ParentModel.OtherWorkItems.Add(Me)
        m_TaskUID = -1
        ' New items start with an as-soon-as-possible constraint dated at the sequence start.
        m_ConstraintDate = ParentSequenceProps.StartDate
        m_ConstraintType = WorkItemConstraintTypes.AsSoonAsPossible
        ParentSequenceProps.WorkItems.Add(Me)
        ' Dates are recalculated only after the item is in the list, so it receives its own start
        ' and finish.
        ParentSequenceProps.CalculateDates()
        ParentSequenceProps.ActiveItem = Me
    End Sub

    ''' <summary>
    ''' Deleting makes the previous item active. For example, removing index 2 of four items
    ''' activates the item now at index 1, and removing index 0 activates the new first item, or
    ''' none if the list is empty. With KeepMeForLaterUse set, the parent reference, activity link
    ''' and OtherWorkItems entry are all left in place.
    ''' </summary>
    Public Sub Delete(Optional ByVal KeepMeForLaterUse As Boolean = False)

        ' The index is taken before removal because CurrentPlaceInSequence raises an error once
        ' the item is no longer in the list.
        Dim MyIndex As Integer = CurrentPlaceInSequence
        With m_ParentSequenceProperties.WorkItems
            .Remove(Me)
            If MyIndex > 0 Then
                m_ParentSequenceProperties.ActiveItem = .Item(MyIndex - 1)
            ElseIf .Count = 0 Then
                m_ParentSequenceProperties.ActiveItem = Nothing
            Else : m_ParentSequenceProperties.ActiveItem = .Item(0)
            End If
            m_ParentSequenceProperties.CalculateDates()
        End With
        If Not KeepMeForLaterUse Then
            If m_ActivityBaseProps IsNot Nothing Then
                ' The activity's back-reference is cleared so that activity can later be given to
                ' another work item.
                m_ActivityBaseProps.ImplementationWork = Nothing
                m_ActivityBaseProps = Nothing
            End If
            m_ParentSequenceProperties.ParentModel.OtherWorkItems.Remove(Me)
            ' After this, TotalCost returns 0 and any member that goes through the parent will
            ' fail.
            m_ParentSequenceProperties = Nothing
        End If
    End Sub

#Region "Dates & positioning"
    Private m_Duration As Double
    ''' <summary>
    ''' Value in model time units.
    ''' </summary>
    Public Property Duration() As Double
        Get
            Return m_Duration
        End Get
        Set(ByVal Value As Double)
            ' Dates are recalculated only when the stored value actually changes, and a negative
            ' value is stored as 0.
            If Value <> m_Duration Then
                If Value < 0 Then
                    m_Duration = 0
                Else : m_Duration = Value
                End If
                m_ParentSequenceProperties.CalculateDates()
            End If
        End Set
    End Property

    Private m_StartDate As DateTime
    Public ReadOnly Property StartDate() As DateTime
        Get
            Return m_StartDate
        End Get
    End Property

    Public ReadOnly Property IsThisTheLastItemInSequence() As Boolean
        Get
            ' Compared by reference, so an item is last only if it is the very object at the end
            ' of the list.
            If ParentSequenceProperties.WorkItems.Last Is Me Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property CurrentPlaceInSequence() As Integer
        Get
            ' The search is linear and by reference, not by name.
            With ParentSequenceProperties.WorkItems
                Dim i As Integer
                For i = 0 To .Count - 1
                    If .Item(i) Is Me Then
                        Return i
                    End If
                Next
            End With
            'If we got here we have not found ourselves in the sequence
            Err.Raise(7000, " WorkItem.Move", Name & " not found in its parent sequence " & ParentSequenceProperties.WorkSequence.Name)
            Return -1
        End Get
    End Property


    ''' <summary>
    ''' The target index allows for the shift caused by removing this item first. In the same
    ''' sequence, with this item at 1 and the other at 4, removal moves the other to 3, so index 3
    ''' lands just before it. With this item at 5 and the other at 2, nothing shifts and index 2 is
    ''' used.
    ''' </summary>
    Public Sub InsertBefore(ByVal AnotherItem As WorkItem)
        Dim NewIndex As Integer = -1
        If AnotherItem.ParentSequenceProperties Is ParentSequenceProperties And _
                  CurrentPlaceInSequence < AnotherItem.CurrentPlaceInSequence Then
            NewIndex = AnotherItem.CurrentPlaceInSequence - 1
        Else : NewIndex = AnotherItem.CurrentPlaceInSequence
        End If
        MoveTo(NewIndex, AnotherItem.ParentSequenceProperties)
    End Sub

    ''' <summary>
    ''' Same shift rule as InsertBefore. With this item at 1 and the other at 4, the other moves to
    ''' 3 and index 4 lands just after it. With this item at 5 and the other at 2, index 3 is used.
    ''' </summary>
    Public Sub InsertAfter(ByVal AnotherItem As WorkItem)
        Dim NewIndex As Integer = -1
        If AnotherItem.ParentSequenceProperties Is ParentSequenceProperties And _
                  CurrentPlaceInSequence < AnotherItem.CurrentPlaceInSequence Then
            NewIndex = AnotherItem.CurrentPlaceInSequence
        Else : NewIndex = AnotherItem.CurrentPlaceInSequence + 1
        End If
        MoveTo(NewIndex, AnotherItem.ParentSequenceProperties)
    End Sub

    Public Sub MoveTo(ByVal NewIndex As Integer, ByVal NewParentSequenceProps As WorkSequenceProperties)
        ' When the target is another sequence, AddExistingWorkItem runs first. The list changed
        ' below is then whichever one m_ParentSequenceProperties refers to after that call.
        If NewParentSequenceProps IsNot Nothing Then
            If Not (NewParentSequenceProps Is ParentSequenceProperties) Then
                NewParentSequenceProps.AddExistingWorkItem(Me)
            End If
        End If
        With m_ParentSequenceProperties.WorkItems
            Dim Current As Integer = CurrentPlaceInSequence
            ' Negative targets are clamped to the front, and an unchanged position returns without
            ' a date recalculation.
            If NewIndex < 0 Then NewIndex = 0
            If NewIndex = Current Then
                Exit Sub
            End If
            .Remove(Me)
            ' Indexes are counted after removal, so anything past the end appends. For example,
            ' with four items and this one at 0, a target of 10 places it at index 3.
            If NewIndex > .Count Then
                .Add(Me)
            Else : .Insert(NewIndex, Me)
            End If
            m_ParentSequenceProperties.CalculateDates()
        End With
    End Sub

    Public Sub Move(ByRef NumberOfPlaces As Integer)
        ' For example, Move(-2) from index 1 gives -1, which MoveTo clamps to 0.
        MoveTo(CurrentPlaceInSequence + NumberOfPlaces, ParentSequenceProperties)
    End Sub

    Public Sub CopySettingsTo(ByVal AnotherWorkItem As WorkItem)
        ' The activity link is copied only across sequences, and it is found by name in the
        ' target's scenario. Within one sequence the activity already belongs to this item, and
        ' the ActivityBaseProps setter would reject it.
        If ParentSequenceProperties IsNot AnotherWorkItem.ParentSequenceProperties AndAlso ActivityBaseProps IsNot Nothing Then
            AnotherWorkItem.ActivityBaseProps = AnotherWorkItem.ParentSequenceProperties.ParentScenario.ActivityBasePropertiesFoundFromName(ActivityBaseProps.ActivityBase.Name)
        End If
        ' Setting Duration on the target recalculates the target sequence's dates.
        AnotherWorkItem.Duration = Duration
        AnotherWorkItem.Remarks = Remarks
        AnotherWorkItem.FixedCostElement = FixedCostElement
        AnotherWorkItem.ItemColor = ItemColor
    End Sub

    Private m_DurationDistribution As RandomVariable

    ''' <summary>
    ''' Defines a RandomVariable for the duration of this work item based on 
    ''' its durations in the current scenarios
    ''' </summary>
    Friend Function SetUpDurationDistribution() As Boolean
        ' Cleared first, so any failure below leaves DurationDistribution as Nothing.
        m_DurationDistribution = Nothing
        Dim NewDist As New RandomVariable
        ' The scenarios come from the model reached through the forecast run, ordered by
        ' increasing DurationsProbability.
        Dim ScenariosInOrder As List(Of Scenario) = ParentSequenceProperties.ParentModel.MeAsForecastRun.ParentModel.ScenariosInOrderOfIncreasingDurationsProbability
        Dim ScenarioIndex As Integer
        Dim MaxIndex As Integer = ScenariosInOrder.Count - 1
        Dim ValuesInOrder(MaxIndex) As Double
        Dim ProbabilitiesInReverseOrder(MaxIndex) As Double
        Dim ScenarioI As Scenario
        Dim highestValue As Integer = -1

        For ScenarioIndex = 0 To ScenariosInOrder.Count - 1
            ScenarioI = ScenariosInOrder(ScenarioIndex)
            ' Uses the default property to find the same-named item in each scenario. Scenarios
            ' without it are skipped, and the arrays are filled without gaps.
            Dim ThisWorkItem As WorkItem = Me(ScenarioI)
            If ThisWorkItem IsNot Nothing Then
                highestValue = highestValue + 1
                ValuesInOrder(highestValue) = ThisWorkItem.Duration
                ProbabilitiesInReverseOrder(highestValue) = ScenarioI.DurationsProbability
            End If
        Next

        ' The arrays are trimmed to the values found. For example, three scenarios with the item
        ' missing from one leave highestValue at 1, so both arrays are cut to two elements.
        If highestValue < MaxIndex Then
            ReDim Preserve ValuesInOrder(highestValue)
            ReDim Preserve ProbabilitiesInReverseOrder(highestValue)
        End If

        Try
            NewDist.DefineTrapeziumFromPointsInCDF(ValuesInOrder, ProbabilitiesInReverseOrder)
        Catch e As Exception
            Dim log As New LogEntry
            If ActivityBaseProps IsNot Nothing Then log.AboutEntity = ActivityBaseProps.ModelEntity
            log.EntryType = LogEntryTypes.Calculation_Warning
            log.TextOfEntry = "Error in WorkItem duration distribution. Details = " & e.Message
            log.WriteAndClear()
            Return False
        End Try

        ' A distribution whose mean or standard deviation is NaN is also rejected, so a stored
        ' distribution has finite statistics.
        If Double.IsNaN(NewDist.Mean) Or Double.IsNaN(NewDist.SD) Then
            Dim log As New LogEntry
            If ActivityBaseProps IsNot Nothing Then log.AboutEntity = ActivityBaseProps.ModelEntity
            log.EntryType = LogEntryTypes.Calculation_Warning
            log.TextOfEntry = "Error in WorkItem duration distribution."
            log.WriteAndClear()
            Return False
        Else
            m_DurationDistribution = NewDist
            Return True
        End If

    End Function

    ''' <summary>
    ''' Value is defined after a call to SetUpDurationDistribution
    ''' </summary>
    Friend ReadOnly Property DurationDistribution() As RandomVariable
        Get
            Return m_DurationDistribution
        End Get
    End Property

    ''' <summary>
    ''' The WorkItem property in a different scenario
    ''' </summary>
    Friend Default ReadOnly Property WorkItemInOtherScenario(ByVal OtherScenario As Scenario) As WorkItem
        Get
            Dim ParentSequence As WorkSequence
            ' Within the same model the own sequence is used. Otherwise the sequence is looked up
            ' by name in the other scenario's model.
            If OtherScenario.ParentModel Is ParentSequenceProperties.WorkSequence.ParentModel Then
                ParentSequence = ParentSequenceProperties.WorkSequence
            Else
                ParentSequence = OtherScenario.ParentModel.WorkSequenceFoundFromName(ParentSequenceProperties.WorkSequence.Name, True)
            End If
            Dim ThisSequence As WorkSequenceProperties = ParentSequence(OtherScenario)
            If ThisSequence Is Nothing Then Return Nothing
            For Each ThisItem As WorkItem In ThisSequence.WorkItems
                ' The match is by Name, so linked items are matched on the activity name, and the
                ' first match wins.
                If ThisItem.Name = Name Then Return ThisItem
            Next
            Return Nothing
        End Get
    End Property

#End Region

#Region "Costs"
    Private m_FixedCostElement As Double
    Public Property FixedCostElement() As Double
        Get
            Return m_FixedCostElement
        End Get
        Set(ByVal Value As Double)
            m_FixedCostElement = Value
        End Set
    End Property
    Public ReadOnly Property TotalCost() As Double
        Get
            ' Items detached by Delete cost nothing. Otherwise, for example, a fixed cost of 1000,
            ' a duration of 10 and CostsPerDay of 500 give 6000.
            If ParentSequenceProperties Is Nothing Then
                Return 0
            Else : Return (FixedCostElement + Duration * ParentSequenceProperties.CostsPerDay)
            End If
        End Get
    End Property
#End Region

#Region "Set & Get Properties"
    Public ReadOnly Property Project() As Project
        Get
            'A work item is not part of a project
            Return Nothing
        End Get
    End Property
    Private m_ParentSequenceProperties As WorkSequenceProperties
    Public Property ParentSequenceProperties() As WorkSequenceProperties
        Get
            Return m_ParentSequenceProperties
        End Get
        Set(ByVal Value As WorkSequenceProperties)
            m_ParentSequenceProperties = Value
        End Set
    End Property
    Private m_ActivityBaseProps As ActivityBaseProperties
    Public Property ActivityBaseProps() As ActivityBaseProperties
        Get
            Return m_ActivityBaseProps
        End Get
        Set(ByVal Value As ActivityBaseProperties)
            ' Reassigning the current value returns early, so it does not trip the already-owned
            ' check below.
            If Value Is m_ActivityBaseProps Then Exit Property
            If Value IsNot Nothing Then
                ' The type must match exactly, so only Node itself is rejected here.
                If Value.GetType Is GetType(Node) Then
                    Throw New ApplicationException(Value.Name & " - a Node cannot be put into a Work Sequence. Please contact support - tel +44 20 7946 0000 or email support@vendor.example. ")
                End If
                ' An activity can be implemented by only one work item at a time.
                If Value.ImplementationWork IsNot Nothing Then Throw New ApplicationException("Activity '" & Value.ActivityBase.Name & "' already belongs to work/drilling sequence '" & Value.ImplementationWork.ParentSequenceProperties.WorkSequence.Name & "'.")
                If GetType(Activity).IsAssignableFrom(Value.ActivityBase.GetType) Then
                    If CType(Value.ActivityBase, Activity).ActivityGroup IsNot Nothing Then
                        Throw New ApplicationException("Activity '" & Value.ActivityBase.Name & "' belongs to an ActivityGroup and so cannot be placed itself in a WorkSequence. ")
                    End If
                End If
            End If
            ' Leaving the unlinked state removes the item from the standalone collection, and
            ' changing links clears the old activity's back-reference.
            If m_ActivityBaseProps Is Nothing Then
                ParentSequenceProperties.ParentModel.OtherWorkItems.Remove(Me)
            Else : m_ActivityBaseProps.ImplementationWork = Nothing
            End If
            m_ActivityBaseProps = Value
            ' Returning to the unlinked state re-validates the stored name before the item rejoins
            ' the standalone collection.
            If m_ActivityBaseProps Is Nothing Then
                ParentSequenceProperties.ParentModel.NameCheck(m_Name, Nothing, True)
                ParentSequenceProperties.ParentModel.OtherWorkItems.Add(Me)
            Else : m_ActivityBaseProps.ImplementationWork = Me
            End If
        End Set
    End Property
    Private m_Name As String
    Public Property Name() As String
        Get
            ' A linked item always reports the activity's name, ignoring m_Name.
            If m_ActivityBaseProps IsNot Nothing Then
                Return m_ActivityBaseProps.ActivityBase.Name
            Else
                Return m_Name
            End If
        End Get
        Set(ByVal Value As String)
            If m_ActivityBaseProps IsNot Nothing Then
                Throw New ApplicationException("A work item that is drilling a well or implementing a planned change takes the name of the well or change. You cannot set a different name.")
            End If
            If Value = m_Name Then Exit Property
            If m_ParentSequenceProperties IsNot Nothing Then
                ' The model's collection key is updated while the getter still returns the old
                ' name, and only then is m_Name changed. A detached item is simply renamed.
                m_ParentSequenceProperties.WorkSequence.ParentModel.NameCheck(Value, Me, True)
                m_ParentSequenceProperties.WorkSequence.ParentModel.OtherWorkItems.UpdateKeyPriorToNameChange(Me, Value)
            End If
            m_Name = Value
        End Set
    End Property
    Private m_Remarks As String
    Public Property Remarks() As String
        Get
            Return m_Remarks
        End Get
        Set(ByVal Value As String)
            m_Remarks = Value
        End Set
    End Property
#End Region

#Region "constraint"

    ''' <summary>
    ''' Of these constraint fields, the constructor sets the type and date.
    ''' </summary>
    Private m_ConstraintType As WorkItemConstraintTypes
    Private m_ConstraintDate As DateTime
    Private m_IsDateFree As Boolean

#End Region

#Region "drilling work items"
    Private m_CompletionDate As DateTime

    ''' <summary>
    ''' Only assembly code can set the dates, so outside callers see StartDate and FinishDate as
    ''' read-only results of date calculation.
    ''' </summary>
    Friend Sub SetStartDate(ByVal ToDate As DateTime)
        m_StartDate = ToDate
    End Sub

    Friend Sub SetCompletionDate(ByVal ToDate As DateTime)
        m_CompletionDate = ToDate
    End Sub

    Public ReadOnly Property FinishDate() As DateTime
        Get
            Return m_CompletionDate
        End Get
    End Property

#End Region

#Region "Project worked items"

    Private m_TaskUID As Integer
    Private m_TaskOutlineNum As String
    Private m_TaskStartDate As DateTime
    Private m_TaskFinishDate As DateTime
#End Region

#Region "Display and Logging"

    ''' <summary>
    ''' The type of work item e.g. Well, Change, etc.
    ''' </summary>
    Public Enum WorkItemTypes
        Well
        Change
        Curb
        ActivityGroup
        Other
    End Enum

    ''' <summary>
    ''' Returns the type of work item e.g.. Well, Change, etc.
    ''' </summary>
    Public ReadOnly Property WorkItemType() As WorkItemTypes
        Get
            If ActivityBaseProps IsNot Nothing Then
                ' Each case compares exact types, so any other properties type reaches Case Else
                ' and throws.
                Select Case ActivityBaseProps.GetType
                    Case GetType(WellProperties)
                        Return WorkItemTypes.Well
                    Case GetType(PlannedChangeProperties)
                        Return WorkItemTypes.Change
                    Case GetType(CurbProperties)
                        Return WorkItemTypes.Curb
                    Case GetType(ActivityGroupProperties)
                        Return WorkItemTypes.ActivityGroup
                    Case Else
                        Throw New ApplicationException("Unexpected WorkItemType. Please contact support - tel +44 20 7946 0000 or email support@vendor.example. ")
                End Select
            Else
                Return WorkItemTypes.Other
            End If
        End Get
    End Property

    ''' <summary>
    ''' The column names here must match those used by WritePropertiesToDatabase and
    ''' ReadPropertiesFromRecordSet.
    ''' </summary>
    Friend Shared Function GetSqlInsertion(ByVal ForDatabase As FUTUREDatabase) As SqlInsertion
        Dim NewInsertion As New SqlInsertion(ForDatabase)
        With NewInsertion
            .TableName = "WorkItems"
            .AddField("Run", Nothing, FutureDataType.ftString)
            .AddField("WorkItemName", Nothing, FutureDataType.ftString)
            .AddField("WorkType", Nothing, FutureDataType.ftString)
            .AddField("Sequence", Nothing, FutureDataType.ftString)
            .AddField("Cost", Nothing, FutureDataType.ftDouble)
            .AddField("Duration", Nothing, FutureDataType.ftDouble)
            .AddField("StartDate", Nothing, FutureDataType.ftDate)
            .AddField("FinishDate", Nothing, FutureDataType.ftDate)
            .AddField("Remarks", Nothing, FutureDataType.ftMemo)
            .AddField("ItemColor", Nothing, FutureDataType.ftString)
        End With
        Return NewInsertion
    End Function

    Friend Sub WritePropertiesToDatabase(ByVal Database As FUTUREDatabase, ByVal RunID As String)
        With Database.SqlInsertionForWorkItems
            .ChangeValue("Run", RunID)
            .ChangeValue("WorkItemName", Name)
            .ChangeValue("WorkType", WorkItemType.ToString)
            .ChangeValue("Sequence", ParentSequenceProperties.WorkSequence.Name)
            ' The Cost column holds the fixed cost element, not TotalCost, so reading it back
            ' restores FixedCostElement directly.
            .ChangeValue("Cost", FixedCostElement)
            .ChangeValue("Duration", Duration)
            .ChangeValue("StartDate", StartDate)
            .ChangeValue("FinishDate", FinishDate)
            .ChangeValue("Remarks", Remarks)
            ' The colour is stored as an HTML colour string and parsed back the same way on
            ' reading.
            .ChangeValue("ItemColor", Drawing.ColorTranslator.ToHtml(ItemColor))
            .SubmitCurrentValuesToGroup()
        End With
    End Sub

    Friend Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet)
        Dim ThisName As String = RemoveDBNullsFromString(RS.Fields("WorkItemName").Value, "")
        ' The activity link is restored before the name, because the Name setter throws for a
        ' linked item.
        ActivityBaseProps = ParentSequenceProperties.ParentScenario.ActivityBasePropertiesFoundFromName(ThisName)
        If ActivityBaseProps Is Nothing Then Name = ThisName

        ' Each Duration assignment recalculates the parent sequence's dates, so the parent must
        ' already be set.
        Duration = RemoveDBNulls(RS.Fields("Duration").Value, 0.0#)
        FixedCostElement = RemoveDBNulls(RS.Fields("Cost").Value, 0.0#)
        ' A zero duration with both dates present is rebuilt from OLE Automation day values. For
        ' example, a start of 45000 and a finish of 45010 give 10.
        If Duration = 0 And Not IsDBNull(RS.Fields("FinishDate").Value) And Not IsDBNull(RS.Fields("StartDate").Value) Then
            Duration = RemoveDBNullsFromDate(RS.Fields("FinishDate").Value, #1/1/1900#).ToOADate - RemoveDBNullsFromDate(RS.Fields("StartDate").Value, #1/1/1900#).ToOADate
        End If
        If Duration < 0 Then Duration = 0
        ItemColor = RemoveDBNullsFromHTMLColorString(RS.Fields("ItemColor").Value, Drawing.Color.Empty)
        Remarks = RemoveDBNullsFromString(RS.Fields("Remarks").Value, "")
    End Sub

#End Region

    ''' <summary>
    ''' Color.Empty means no colour has been chosen, and the chart then falls back to a colour based
    ''' on type.
    ''' </summary>
    Public ItemColor As System.Drawing.Color = System.Drawing.Color.Empty
    Private m_ItemIndexInChart As Integer
    Public Property ItemIndexInChart As Integer
        Get
            Return m_ItemIndexInChart
        End Get
        Set(ByVal Value As Integer)
            m_ItemIndexInChart = Value
        End Set
    End Property
    Public ReadOnly Property ItemColorInChart As System.Drawing.Color
        Get
            ' Defaults: light gray for standalone items, light cyan for wells, pale green for
            ' changes, and yellow for every other linked type.
            If ItemColor = Drawing.Color.Empty Then
                If ActivityBaseProps Is Nothing Then Return Drawing.Color.LightGray
                Select Case ActivityBaseProps.GetType
                    Case GetType(WellProperties) : Return Drawing.Color.LightCyan
                    Case GetType(PlannedChangeProperties) : Return Drawing.Color.PaleGreen
                    Case Else : Return Drawing.Color.Yellow
                End Select
            Else
                Return ItemColor
            End If
        End Get
    End Property

End Class
