''' <summary>
''' Carries data from the core to event handlers: a message with an icon level, any item with an
''' optional property name, and a trigger object. Each constructor fills only the fields it takes,
''' and the rest stay at their defaults. Model and ModelEntity are read-only views worked out from
''' Item on each read. FUTURESStatusEventArgs adds a completion percentage for progress messages.
''' </summary>
Public Class FUTURESEventArgs
    Inherits EventArgs
    Private m_Trigger As Object
    Private m_Message As String
    Private m_Item As Object
    Private m_PropertyName As String
    ''' <summary>
    ''' Stays None unless the two-argument message constructor or the Icon setter changes it.
    ''' </summary>
    Private m_icon As FTR_MessageIcon = FTR_MessageIcon.None
    Public Property Trigger As Object
        Get
            Return m_Trigger
        End Get
        Set(value As Object)
            m_Trigger = value
        End Set
    End Property
    Public Property Message As String   'typically used to pass text to an event handler
        Get
            Return m_Message
        End Get
        Set(value As String)
            m_Message = value
        End Set
    End Property
    Public Property Icon As FTR_MessageIcon
        Get
            Return m_icon
        End Get
        Set(value As FTR_MessageIcon)
            m_icon = value
        End Set
    End Property
    Public Property Item As Object
        Get
            Return m_Item
        End Get
        Set(value As Object)
            m_Item = value
        End Set
    End Property
    Public Property PropertyName As String
        Get
            Return m_PropertyName
        End Get
        Set(value As String)
            m_PropertyName = value
        End Set
    End Property

    Public Sub New()

    End Sub
    Public Sub New(NewMessage As String)
        m_Message = NewMessage
    End Sub
    Public Sub New(NewMessage As String, iconLevel As FTR_MessageIcon)
        m_Message = NewMessage
        m_icon = iconLevel
    End Sub
    Public Sub New(Item As Object)
        m_Item = Item
    End Sub
    Public Sub New(Item As Object, PropertyName As String)
        m_Item = Item
        m_PropertyName = PropertyName
    End Sub

    ReadOnly Property ModelEntity As EntityInModel
        Get
            ' TryCast returns Nothing when Item is missing or is not an EntityInModel, so callers
            ' must check the result.
            Return TryCast(Item, EntityInModel)
        End Get
    End Property

    ''' <summary>
    ''' Returns Item itself when it is a Model, otherwise the ParentModel of an entity item, and
    ''' Nothing for any other item or when no item is set.
    ''' </summary>
    ReadOnly Property Model As Model
        Get
            Dim amodel As FUTURES.Core.Model = TryCast(Item, FUTURES.Core.Model)
            If amodel Is Nothing = False Then Return amodel
            Dim aModelEntity As EntityInModel = TryCast(Item, EntityInModel)
            If aModelEntity Is Nothing = False Then Return aModelEntity.ParentModel
            Return Nothing
        End Get
    End Property
End Class
Public Class FUTURESStatusEventArgs
    Inherits FUTURESEventArgs
    ''' <summary>
    ''' -1 means no percentage was given. The one-argument constructor leaves it at -1, which keeps
    ''' it distinct from a real 0.
    ''' </summary>
    Private m_percent As Integer = -1
    Public Sub New(NewStatusMessage As String)
        MyBase.New(NewStatusMessage)
    End Sub
    ''' <summary>
    ''' The value is stored as given, with no clamping to the range 0 to 100.
    ''' </summary>
    Public Sub New(NewStatusMessage As String, percent_0to100 As Integer)
        MyBase.New(NewStatusMessage)
        m_percent = percent_0to100
    End Sub
    Public Property PercentComplete As Integer
        Get
            Return m_percent
        End Get
        Set(value As Integer)
            m_percent = value
        End Set
    End Property
End Class
