' Adapts an activity entity for editing by exposing its dates, currency, cash flow name, cost,
' project and project group as bindable properties. Each property reads or writes one of two
' inherited objects: ModelEntity, viewed as an ActivityBase, and ScenarioEntity, viewed as
' ActivityBaseProperties. Once the scenario properties hold an ImplementationWork, the guarded
' setters silently drop writes, and IsPartOfWorkSequence reports that state. Cost is shown in
' millions, and the project and project group are edited by name through lookups on the parent
' model.
Imports FutureUtilities

Public MustInherit Class ActivityBasePresentationModel
    Inherits EntityPresentationModel

#Region " Private Properties "

    ''' <summary>
    ''' Typed view of the inherited ModelEntity; the project, the project group, the cash flow name
    ''' and the written currency live here.
    ''' </summary>
    Private ReadOnly Property MyActivityBase As ActivityBase
        Get
            Return Me.ModelEntity
        End Get
    End Property

    ''' <summary>
    ''' Typed view of the inherited ScenarioEntity; the dates, the cost and ImplementationWork are
    ''' read from here.
    ''' </summary>
    Private ReadOnly Property MyActivityBaseProperties As ActivityBaseProperties
        Get
            Return Me.ScenarioEntity
        End Get
    End Property

#End Region

#Region " Public properties "

    Public Property ImplementationDate As Date
        Get
            Return Me.MyActivityBaseProperties.ImplementationDate
        End Get
        Set(value As Date)
            ' The write is dropped without error while the activity belongs to a work sequence
            ' (ImplementationWork is set); TerminationDate below has no such guard.
            If MyActivityBaseProperties.ImplementationWork Is Nothing Then
                MyActivityBaseProperties.ImplementationDate = value
            End If
        End Set
    End Property

    Public Property TerminationDate As Date
        Get
            Return Me.MyActivityBaseProperties.TerminationDate
        End Get
        Set(value As Date)
            MyActivityBaseProperties.TerminationDate = value
        End Set
    End Property

    Public Property Currency As String
        Get
            Return Me.MyActivityBaseProperties.CurrencyUnit
        End Get
        Set(value As String)
            ' The getter reads CurrencyUnit from the scenario properties, but this setter writes
            ' it on the model entity.
            If MyActivityBaseProperties.ImplementationWork Is Nothing Then
                MyActivityBase.CurrencyUnit = value
            End If
        End Set
    End Property

    Public Property CashFlowName As String
        Get
            Return MyActivityBase.CashFlowName
        End Get
        Set(value As String)
            If MyActivityBaseProperties.ImplementationWork Is Nothing Then
                MyActivityBase.CashFlowName = value
            End If
        End Set
    End Property

    Public Property CostText As String
        Get
            ' The stored cost is shown in millions: 2,500,000 displays as "2.5".
            Return (Me.MyActivityBaseProperties.Cost * 0.000001).ToString
        End Get
        Set(value As String)
            If MyActivityBaseProperties.ImplementationWork Is Nothing Then
                Dim c As Double
                ' Parsed text is scaled back up, so "3" stores 3,000,000; unparsable text leaves
                ' the stored cost unchanged.
                If Double.TryParse(value, c) Then
                    Me.MyActivityBaseProperties.Cost = c * 1000000.0
                End If
            End If
        End Set
    End Property

    Public Property ProjectName As String
        Get
            If Me.MyActivityBase.Project Is Nothing Then
                Return ""
            Else
                Return Me.MyActivityBase.Project.Name
            End If
        End Get
        Set(Value As String)
            Dim p As Project
            ' The lookup result is assigned as is; if it is Nothing, the project is cleared and
            ' the getter then shows an empty string.
            p = Me.ParentModel.ProjectFoundFromName(Value, False)
            Me.MyActivityBase.Project = p
        End Set
    End Property

    Public Property ProjectGroupOverridingName As String
        Get
            If Me.MyActivityBase.ProjectGroupOverriding Is Nothing Then
                Return ""
            Else
                Return Me.MyActivityBase.ProjectGroupOverriding.Name
            End If
        End Get
        Set(Value As String)
            Dim p As ProjectGroup
            p = Me.ParentModel.ProjectGroupFoundFromName(Value, False)
            Me.MyActivityBase.ProjectGroupOverriding = p
        End Set
    End Property

    Public ReadOnly Property WorkSequenceName As String
        Get
            If MyActivityBaseProperties.ImplementationWork Is Nothing Then
                Return ""
            Else
                ' Walks from the implementation work to its parent sequence properties to reach
                ' the sequence name.
                Return MyActivityBaseProperties.ImplementationWork.ParentSequenceProperties.WorkSequence.Name
            End If
        End Get
    End Property

    Public ReadOnly Property IsPartOfWorkSequence As Boolean
        Get
            ' This is the same condition that blocks the guarded setters above.
            If MyActivityBaseProperties.ImplementationWork Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

#End Region

End Class
