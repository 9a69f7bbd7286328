''' <summary>
''' Holds the per-scenario scheduling and cost settings of an activity or activity group:
''' implementation and termination dates, cost, and an optional work item. While a work item is
''' attached, the dates, cost, currency and cash flow are read from it and its work sequence rather
''' than from the stored fields, and the date setters leave the stored dates alone. Without a work
''' item, each date setter keeps implementation no later than termination by moving the other date
''' and keeping the gap between them. The impact start is the termination date. Copying either
''' copies dates and cost, or rebuilds the work item in a same-named sequence of another model.
''' </summary>
Public MustInherit Class ActivityBaseProperties
    Inherits EntityInScenario

    ''' <summary>
    ''' Cost to implement
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Cost As Double

#Region " READ WRITE PROPERTIES TO DATABASE"

    ''' <summary>
    ''' Date implementation of change commences 
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_ImplementationDate As Date

    ''' <summary>
    ''' Date standalone event terminates
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_TerminationDate As Date

    ''' <summary>
    ''' Stays True until either date setter runs, even when an attached work item makes the setter
    ''' ignore the value, so the constructor's dates count as defaults until then.
    ''' </summary>
    Protected m_IsUsingDefaultDates As Boolean = True

    Private _ImplementationWork As WorkItem

#End Region '/READ WRITE PROPERTIES TO DATABASE

    Public MustOverride ReadOnly Property IsAssignableToWorkSequence() As Boolean

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Defaults implementation to the model start date and termination to one calendar month later;
    ''' a model starting 15 January gives 15 January and 15 February.
    ''' </summary>
    Friend Sub New(Parent_Scenario As Scenario, ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        m_ImplementationDate = ParentMsEntity.ParentModel.StartDate
        m_TerminationDate = m_ImplementationDate.AddMonths(1)
    End Sub

    Public Overridable ReadOnly Property IsUsingDefaultDates As Boolean
        Get
            Return m_IsUsingDefaultDates
        End Get
    End Property

    ''' <summary>
    ''' Implementation work embodies the implementation cost and time of this activity
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property ImplementationWork As WorkItem
        Get
            Return _ImplementationWork
        End Get
        Set(value As WorkItem)
            _ImplementationWork = value
        End Set
    End Property

    Friend Overrides Sub Delete()
        If ImplementationWork IsNot Nothing Then ImplementationWork.Delete(False)
        MyBase.Delete()
    End Sub


    ''' <summary>
    ''' Activity from which inherited
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ActivityBase() As ActivityBase
        Get
            Return CType(ModelEntity, ActivityBase)
        End Get

    End Property

    ''' <summary>
    ''' Date standalone event terminates
    ''' </summary>
    ''' <value>Date standalone event terminates</value>
    ''' <returns>Date standalone event terminates</returns>
    ''' <remarks></remarks>
    Public Overridable Property TerminationDate() As Date
        Get
            If ImplementationWork Is Nothing Then
                Return m_TerminationDate
            Else
                Return ImplementationWork.FinishDate
            End If
        End Get
        Set(ByVal value As Date)
            ' With a work item attached, only the default-dates flag changes. Without one, a
            ' termination before implementation moves both dates and keeps their gap:
            ' implementation 1 Jan and termination 1 Feb, set to 20 Dec, gives implementation 19
            ' Nov. A negative gap, or OmitChecks on the model, makes the gap zero, so both dates
            ' become the new value.
            m_IsUsingDefaultDates = False
            If ImplementationWork Is Nothing Then
                If value >= ImplementationDate Then
                    m_TerminationDate = value
                Else
                    'Shift implementation date
                    Dim durn As TimeSpan = TerminationDate - ImplementationDate
                    If durn < TimeSpan.Zero Or ParentModel.OmitChecks Then durn = TimeSpan.Zero
                    m_TerminationDate = value
                    m_ImplementationDate = value - durn
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' For an activity this is the same as the Activity Impact start date
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property GroupWorkStartDate As Date
        Get
            Return ImplementationDate
        End Get
    End Property

    ''' <summary>
    ''' Date implementation of change commences 
    ''' </summary>
    ''' <value>Date implementation of change commences </value>
    ''' <returns>Date implementation of change commences </returns>
    ''' <remarks></remarks>
    Overridable Property ImplementationDate() As Date
        Get
            If ImplementationWork Is Nothing Then
                Return m_ImplementationDate
            Else
                Return ImplementationWork.StartDate
            End If
        End Get
        Set(ByVal value As Date)
            ' Works like the TerminationDate setter in the other direction: an implementation
            ' later than termination pushes termination forward by the old gap. For example, 1 Jan
            ' to 1 Feb with a new implementation of 1 Mar gives termination 1 Apr. A negative gap,
            ' or OmitChecks, gives zero length.
            m_IsUsingDefaultDates = False
            If ImplementationWork Is Nothing Then
                If value <= TerminationDate Then
                    m_ImplementationDate = value
                Else
                    'Shift termination date
                    Dim duration As TimeSpan = TerminationDate - ImplementationDate
                    If duration < TimeSpan.Zero Or ParentModel.OmitChecks Then duration = TimeSpan.Zero
                    m_ImplementationDate = value
                    m_TerminationDate = value + duration
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Specifies the currency used
    ''' </summary>
    ''' <value></value>
    ''' <returns>Currency used</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrencyUnit() As String
        Get
            ' When a work item is attached, currency and cash flow come from its work sequence
            ' instead of from the owning activity's own settings.
            If ImplementationWork IsNot Nothing Then
                Return ImplementationWork.ParentSequenceProperties.WorkSequence.CurrencyUnit
            Else
                Return ActivityBase.CurrencyUnit
            End If
        End Get
    End Property

    ''' <summary>
    ''' Specifies cash flow
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CashFlowName() As String
        Get
            If ImplementationWork IsNot Nothing Then
                Return ImplementationWork.ParentSequenceProperties.WorkSequence.CashFlowName
            Else
                Return ActivityBase.CashFlowName
            End If
        End Get
    End Property

    ''' <summary>
    ''' Cost to implement
    ''' </summary>
    ''' <remarks></remarks>
    Overridable Property Cost() As Double
        Get
            ' The setter always stores the value, but while a work item is attached the getter
            ' reports the work item's total cost instead. The stored cost is returned again once
            ' ImplementationWork is Nothing.
            If ImplementationWork IsNot Nothing Then
                Return ImplementationWork.TotalCost
            Else
                Return m_Cost
            End If
        End Get
        Set(ByVal value As Double)
            m_Cost = value
        End Set
    End Property


    ''' <summary>
    ''' The impact begins when implementation ends, so it follows the work item's finish date
    ''' whenever one is attached.
    ''' </summary>
    Public Overridable ReadOnly Property ImpactStartDate As Date
        Get
            Return TerminationDate
        End Get
    End Property

    ''' <summary>
    ''' Without a work item here, any work item on the target is deleted and the dates and cost are
    ''' copied. Implementation is set before termination: the implementation setter may shift the
    ''' target's termination, and the termination setter that follows then lands on the exact source
    ''' value. With a work item here, a new one is built only when the target is in a different
    ''' model and has none; otherwise nothing is copied.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        Dim OtherEntity As ActivityBaseProperties
        OtherEntity = CType(AnotherEntity, ActivityBaseProperties)
        If ImplementationWork Is Nothing Then
            If OtherEntity.ImplementationWork IsNot Nothing Then OtherEntity.ImplementationWork.Delete(False)
            OtherEntity.ImplementationDate = ImplementationDate
            OtherEntity.TerminationDate = TerminationDate
            OtherEntity.Cost = Cost
        Else
            If OtherEntity.ModelEntity.ParentModel Is ModelEntity.ParentModel = False And OtherEntity.ImplementationWork Is Nothing Then
                'Find a corresponding work sequence
                Dim OtherSequenceProps As WorkSequenceProperties = OtherEntity.ParentScenario.WorkSequencePropsFoundFromName(ImplementationWork.ParentSequenceProperties.Name)
                ' If the target scenario has no work sequence of the same name, no work item is
                ' created.
                If OtherSequenceProps IsNot Nothing Then
                    'Find an equivalent or the next lowest following work item in that sequence:
                    Dim InsertBeforeThisOne As Integer = OtherSequenceProps.Count
                    Dim SequenceEntry As WorkItem
                    Dim iEntry As Integer
                    For iEntry = 0 To ImplementationWork.ParentSequenceProperties.Count - 1
                        SequenceEntry = ImplementationWork.ParentSequenceProperties(iEntry)
                        If SequenceEntry.CurrentPlaceInSequence > ImplementationWork.CurrentPlaceInSequence Then
                            For iMsEntry = 0 To OtherSequenceProps.Count - 1
                                If OtherSequenceProps(iMsEntry).Name = SequenceEntry.Name And InsertBeforeThisOne > iMsEntry Then
                                    InsertBeforeThisOne = iMsEntry
                                End If
                            Next
                        End If
                    Next
                    Dim ChngWorkItem As New WorkItem(OtherSequenceProps, Guid.NewGuid().ToString())
                    ' The new work item can only be tied to ActivityProperties; any other target
                    ' type raises an exception before the item is positioned.
                    If TypeOf AnotherEntity Is ActivityProperties Then
                        ChngWorkItem.ActivityBaseProps = CType(AnotherEntity, ActivityProperties)
                    Else
                        Throw New ApplicationException("Unable to copy work sequence entry for '" & Name & "'. Please contact Fabrikam Support - tel +00 00 0000 0000 or email support@fabrikam.example. ")
                    End If
                    ChngWorkItem.MoveTo(InsertBeforeThisOne, ChngWorkItem.ParentSequenceProperties)
                    ChngWorkItem.Duration = ImplementationWork.Duration
                    ChngWorkItem = Nothing
                End If
            End If
        End If
    End Sub

End Class
