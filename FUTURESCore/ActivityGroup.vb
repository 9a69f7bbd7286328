''' <summary>
''' Activity group 
''' </summary>
''' <remarks>Cannot be used when an activity group is acting on a standalone event</remarks>
Public Class ActivityGroup
    Inherits ActivityBase

    Sub New()
        MyBase.New()
        m_UsesAutomaticSchema = True
    End Sub

    Sub New(ByVal ParentModel As Model, ByVal NameOfActivityGroup As String)
        MyBase.New(ParentModel, NameOfActivityGroup)
        m_UsesAutomaticSchema = True
    End Sub

    Friend Overrides ReadOnly Property CollectionOfParentModel() As System.Collections.IList
        Get
            Return ParentModel.ActivityGroups
        End Get
    End Property

    ''' <summary>
    ''' Each activity is detached through its own setter, which removes it from Activities. Looping
    ''' over a ToArray copy avoids changing the list while it is enumerated. Activities returns
    ''' Nothing afterwards.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
        If Not IsDeleted Then
            For Each Activ In Activities.ToArray
                Activ.ActivityGroup = Nothing
            Next
            m_Activities = Nothing
        End If
    End Sub

    Private m_Activities As New List(Of Activity)
    ''' <summary>
    ''' The list of activities in the activity group
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Activities() As List(Of Activity)
        Get
            Return m_Activities
        End Get
    End Property

    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return New ActivityGroupProperties(ParentScenario, Me)
    End Function

End Class
