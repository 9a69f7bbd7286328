''' <summary>
''' Per-scenario properties of an activity group, stored in the ActivityGroupProperties table. Its
''' impact start is derived from the properties of its member activities in the same scenario.
''' Copying settings passes the group-related settings on to matching members of the target group.
''' It can be assigned to a work sequence only while the group is in Working state and has no work
''' item.
''' </summary>
Public Class ActivityGroupProperties
    Inherits ActivityBaseProperties




    Public Sub New()
        m_UsesAutomaticSchema = True
        UsesAutomaticCopyTo = True
    End Sub

    Friend Sub New(ByVal Parent_Scenario As Scenario, ByVal ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        m_UsesAutomaticSchema = True
        UsesAutomaticCopyTo = True
    End Sub

    Friend Overrides Function DatabaseTableName() As String
        Return "ActivityGroupProperties"
    End Function

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "Name"
    End Function

    Public Overrides ReadOnly Property ImpactStartDate() As Date

        Get
            ' Takes the earliest impact start among the member activities in this scenario; an
            ' empty group yields Date.MaxValue.
            Dim soonDate As Date = Date.MaxValue
            For Each ActvProp In GetPropertiesOfMyActivitiesInMyScenario()
                If ActvProp.ImpactStartDate < soonDate Then soonDate = ActvProp.ImpactStartDate
            Next
            Return soonDate
        End Get
    End Property

    Public ReadOnly Property ActivityGroup() As ActivityGroup
        Get
            Return CType(ModelEntity, ActivityGroup)
        End Get

    End Property

    ''' <summary>
    ''' Base settings are copied first. If the target belongs to this same group, each member is
    ''' paired with its own properties in the target scenario. Otherwise members are matched by name
    ''' against the target group's activities, the first match is taken, and only matches in Working
    ''' state receive settings.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        Dim AProp As ActivityGroupProperties = AnotherEntity
        Dim otherActGp As ActivityGroup = AProp.ActivityGroup
        Dim otherScen As Scenario = AProp.ParentScenario
        Dim aP As ActivityProperties
        Dim oP As ActivityProperties
        If otherActGp Is ActivityGroup Then
            For Each aP In GetPropertiesOfMyActivitiesInMyScenario()
                oP = aP.Activity(otherScen)
                aP.CopyActivityGroupRelatedSettingsTo(oP)
            Next
        Else
            For Each aP In GetPropertiesOfMyActivitiesInMyScenario()
                Dim Actname As String = aP.Activity.Name
                Dim OtherAct As Activity = Nothing
                For Each ActivityInOtherGp In otherActGp.Activities
                    If ActivityInOtherGp.Name = Actname Then
                        OtherAct = ActivityInOtherGp
                        Exit For
                    End If
                Next
                If OtherAct IsNot Nothing AndAlso OtherAct.ApprovalStatus = EntityInModel.ApprovalStates.Working Then
                    oP = OtherAct(otherScen)
                    aP.CopyActivityGroupRelatedSettingsTo(oP)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The list follows the order of the group's Activities list; each entry is that member's
    ''' properties for this instance's scenario.
    ''' </summary>
    Public Function GetPropertiesOfMyActivitiesInMyScenario() As List(Of ActivityProperties)
        Dim ActvProps As New List(Of ActivityProperties)
        Dim ActvProp As ActivityProperties
        For Each actv In ActivityGroup.Activities
            ActvProp = CType(actv(ParentScenario), ActivityProperties)
            ActvProps.Add(ActvProp)
        Next
        Return ActvProps
    End Function

    Public Overrides ReadOnly Property IsAssignableToWorkSequence() As Boolean
        Get
            Return ActivityGroup.ApprovalStatus = EntityInModel.ApprovalStates.Working AndAlso ImplementationWork Is Nothing
        End Get
    End Property

End Class
