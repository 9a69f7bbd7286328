Option Strict On

'WorkSequence Properties which will be stored at the model level
Public Class WorkSequenceProperties
    Inherits EntityInScenario

    Private m_WorkItems As New List(Of WorkItem)
    Public ReadOnly Property WorkSequence As WorkSequence
        Get
            Return CType(Me.ModelEntity, WorkSequence)
        End Get
    End Property
    Public CostsPerDay As Double

    Public Sub New()
        ' used for loading from xml

    End Sub

    Friend Sub New(Parent_Scenario As Scenario, ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        ' Setting StartDate through the property runs CalculateDates, which returns at once here
        ' because the list is still empty.
        Me.StartDate = Parent_Scenario.ParentModel.StartDate
    End Sub
    Public Sub AddExistingWorkItem(ByRef WorkItemToAdd As WorkItem)
        'This should only be needed when the WorkSequence is being added to a diagram
        'and its WorkItems that had previously been excluded from the diagram need to
        'be added too. Look in the WorkDefinitionController at ReactivateDeletedEntity

        Dim sequenceNumber = WorkItemToAdd.CurrentPlaceInSequence
        Dim lastItem = Me.WorkItems.LastOrDefault
        WorkItemToAdd.Delete(True)
        Me.WorkItems.Add(WorkItemToAdd)
        WorkItemToAdd.ParentSequenceProperties = Me

        ' Recomputing the dates makes the appended item start when the previous last item
        ' finishes.
        Me.CalculateDates()
    End Sub
    'when adding new items to the spreadsheet, it is necessary to have a
    'record of the last added item. Subsequent items are added to the end
    'of the active one
    Public Property ActiveItem As WorkItem
        Get
            Return Me.m_ActiveItem
        End Get
        Set(value As WorkItem)
            Me.m_ActiveItem = value
        End Set
    End Property
    Public Property StartDate As Date
        Get
            Return Me.m_StartDate
        End Get
        Set(value As Date)
            ' Changing the start re-chains every item, so all start and finish dates move with it.
            Me.m_StartDate = value
            Me.CalculateDates()
        End Set
    End Property
    Public ReadOnly Property FinishDate As Date
        Get
            ' This is the finish date of the last item in list order, and it throws
            ' InvalidOperationException when there are no items. GetLatestFinishDate instead scans
            ' every item.
            Return Me.WorkItems.Last.FinishDate
        End Get

    End Property

    Public ReadOnly Property Count As Integer
        Get
            Count = Me.m_WorkItems.Count
        End Get
    End Property
    Default Public ReadOnly Property Item(i As Integer) As WorkItem
        Get
            ' An index outside 0 to Count-1 gives Nothing rather than throwing.
            If i < 0 Or i >= Me.m_WorkItems.Count Then
                Item = Nothing
            Else
                Item = Me.m_WorkItems(i)
            End If
        End Get
    End Property
    Public ReadOnly Property WorkItems() As List(Of WorkItem)
        Get
            Return Me.m_WorkItems
        End Get
    End Property
    Private m_StartDate As Date
    Private m_ActiveItem As WorkItem

    Friend Overrides Sub Delete()
        Me.ClearWorkItems()
        ' After Delete the list is Nothing, so any later member that touches the items throws.
        Me.m_WorkItems = Nothing
        MyBase.Delete()
    End Sub

    Public Sub ClearWorkItems()
        ' Walking from the end keeps the remaining indices valid if an item's Delete removes it
        ' from this list.
        For i = Me.m_WorkItems.Count - 1 To 0 Step -1
            Me.m_WorkItems(i).Delete(False)
            ' we don't physically delete the work items from here because they will be being managed by the work definition controller
        Next
    End Sub
    ' used when there is a problem with the work item data because,
    ' for example, one WorkItem has previously been changed from an
    ' existing work definition, and it starts before the end of the
    ' previous work item.
    Public Sub CalculateDates()
        If Me.m_WorkItems.Count = 0 Then Exit Sub
        ' Items are chained back to back from the sequence start, in list order. For example, with
        ' a start of 1 Jan and durations of 3 and 2 days, the first runs 1 to 4 Jan and the second
        ' 4 to 6 Jan.
        Dim d As Date = Me.StartDate
        For Each wi In Me.m_WorkItems
            wi.SetStartDate(d)
            d = d.AddDays(wi.Duration)
            wi.SetCompletionDate(d)
        Next

    End Sub
    Public Function GetTotalCost() As Double
        Dim cost As Double = 0.0
        For Each wi In m_WorkItems
            cost += wi.TotalCost
        Next
        Return cost
    End Function

    Public Function GetLatestFinishDate() As Date
        ' With no items, 1 Jan 1900 is returned.
        Dim latestDate As Date = #1/1/1900#
        For Each wi In m_WorkItems
            If wi.FinishDate > latestDate Then
                latestDate = wi.FinishDate
            End If
        Next
        Return latestDate
    End Function

    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        Dim AnotherWorkSequenceProperties As WorkSequenceProperties = CType(AnotherEntity, WorkSequenceProperties)
        With AnotherWorkSequenceProperties
            ' The start date is set before the items are copied, so the CalculateDates below is
            ' what dates the copied items.
            .StartDate = Me.StartDate
            .CostsPerDay = Me.CostsPerDay
            .ClearWorkItems()
            Dim NewActiveItem As WorkItem = Nothing
            For Each wi In Me.WorkItems
                Dim newWi As New WorkItem(AnotherWorkSequenceProperties, wi.Name)
                wi.CopySettingsTo(newWi)
                If wi Is ActiveItem Then NewActiveItem = newWi
            Next
            ' Each new item made itself the active one, so the copy of this sequence's active item
            ' is set only now.
            .ActiveItem = NewActiveItem
            .CalculateDates()
        End With

    End Sub

    ''' <summary>
    ''' The first item with a matching name is returned, or Nothing when none matches.
    ''' </summary>
    Public Function GetWorkItemByName(WorkItemName As String) As WorkItem
        For Each wi In m_WorkItems
            If wi.Name = WorkItemName Then
                Return wi
            End If
        Next
        Return Nothing
    End Function

    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        With SharedSqlInsertion
            .ChangeValue("WorkSequenceName", Me.WorkSequence.Name)
            .ChangeValue("StartDate", Me.StartDate)
            .ChangeValue("CostsPerDay", Me.CostsPerDay)
        End With
    End Sub

    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        Dim SqlInsertion = New SqlInsertion(Database) With
            {.TableName = "WorkSequences"}
        With SqlInsertion
            ' These field names must match those set in WritePropertiesToSqlInsertion.
            .AddField("Run", Nothing, FutureDataType.ftString)
            .AddField("WorkSequenceName", Nothing, FutureDataType.ftString)
            .AddField("StartDate", Nothing, FutureDataType.ftDate)
            .AddField("CostsPerDay", Nothing, FutureDataType.ftdouble)
        End With
        Return SqlInsertion
    End Function

    Friend Overrides Sub WritePropertiesToDatabase(Database As FUTUREDatabase, RunID As String)
        ' The sequence row is written first, then one row per item under the same RunID.
        MyBase.WritePropertiesToDatabase(Database, RunID)
        For Each wi In Me.WorkItems
            wi.WritePropertiesToDatabase(Database, RunID)
        Next
    End Sub

    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        ' Null columns fall back to 1 Jan 1900 and a cost of zero.
        Me.StartDate = Utilities.RemoveDBNullsFromDate(RS.Fields("StartDate").Value, #1/1/1900#)
        Me.CostsPerDay = Utilities.RemoveDBNulls(RS.Fields("CostsPerDay").Value, 0.0)
        Me.ClearWorkItems()

        ' Single quotes are doubled to keep the values inside the SQL string literals. The ORDER
        ' BY decides the item order, which CalculateDates then uses to re-chain the dates.
        Dim wrkItemSql = "SELECT * FROM WorkItems " &
               " WHERE  Run = '" & Replace(RunID, "'", "''") & "' AND Sequence = '" & Replace(Me.WorkSequence.Name, "'", "''") & "' ORDER BY StartDate, FinishDate"
        Dim RSWorkItems = DatabaseToRead.OpenReadOnlyRecordSet(wrkItemSql)
        If Not RSWorkItems.EOF Then
            RSWorkItems.MoveFirst()
            Do While Not RSWorkItems.EOF
                Dim id = Guid.NewGuid.ToString
                Dim wi As New WorkItem(Me, id)
                wi.ReadPropertiesFromRecordSet(RSWorkItems)
                RSWorkItems.MoveNext()
            Loop
        End If
        RSWorkItems.Close()
        ' Stored item dates only set the order. The dates are rebuilt here from StartDate and each
        ' item's duration.
        Me.CalculateDates()
        ' The items read replace the old ones (an undo reads them too), so the views that show them
        ' (the Gantt chart) are told, as the edit form tells them of its changes.
        Me.WorkSequence.NotifyPropertyChanged("ReadPropertiesFromRecordSet")
    End Sub
    ''' <summary>
    ''' Nothing sorts before any item, and two Nothings compare equal.
    ''' </summary>
    Public Shared Function CompareWorkItemByStartDate(workItem_A As WorkItem, workItem_B As WorkItem) As Integer
        If workItem_A Is Nothing Then
            If workItem_B Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If workItem_B Is Nothing Then
                Return 1
            Else
                Return workItem_A.StartDate.CompareTo(workItem_B.StartDate)
            End If
        End If
    End Function
End Class
