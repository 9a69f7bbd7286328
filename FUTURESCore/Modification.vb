Imports FutureUtilities

''' <summary>
''' Curb and PlannedChange derive from this. A modification targeting a node keeps itself in
''' that node's collection through the two MustOverride methods.
''' </summary>
Public MustInherit Class Modification : Inherits Activity

    ''' <summary>
    ''' The EntityForModification setter calls this with the old node before the new target is
    ''' stored.
    ''' </summary>
    Protected MustOverride Sub RemoveMeFromCollection(ByVal OfOldParentNode As Node)
    Protected MustOverride Sub AddMeToCollection(ByVal OfNewParentNode As Node)


    Public Overrides ReadOnly Property EntityActedOn As EntityInModelWithForecastProfile
        Get
            Return EntityForModification
        End Get
    End Property
    Public Overrides Sub PasteToModel(ByVal DestinationModel As Model, ByVal CutOrCopy As CutCopyStates, ByVal Parent_Edit As UserEdit, Optional ByVal IncludeSubEntities As Boolean = True)
        ' The target is found by the name of the entity this modification currently acts on.
        ' The destination model must hold an entity with that name, or this throws.
        Dim myEntityModification As EntityInModelWithForecastProfile = DestinationModel.EntityWithProfileFoundFromName(EntityForModification.Name)
        If myEntityModification IsNot Nothing Then
            PasteToEntity(myEntityModification, CutOrCopy, Parent_Edit, IncludeSubEntities)
        Else
            Throw New ApplicationException("Unable to paste " & Name & " since there is no matching destination Entity called " & EntityForModification.Name)
        End If
    End Sub
    Public Overrides Sub PasteToEntity(ByVal Destination As EntityInModel, ByVal CutOrCopy As CutCopyStates, ByVal Parent_Edit As UserEdit, Optional ByVal IncludeSubEntities As Boolean = True)
        Dim myDestinationModel As Model = Destination.ParentModel
        Dim mySourceName As String = Name
        ' Curbs may go on any entity with a forecast profile, such as a well. Other
        ' modifications may go only on nodes.
        If GetType(Curb) Is Me.GetType Then
            'we do not need to check here that the node to be paste to has already been created, since if is in the same model is is always pasted, and if in a different model
            'say because the user wants to change some curb properties but not alter the work on a given development node, there is no point
            If Not TypeOf Destination Is EntityInModelWithForecastProfile Then
                Throw New ApplicationException("Unable to paste " & Name & " to " & Destination.Name & " since it is not does not have a production profile. ")
            End If
        Else
            If Not TypeOf Destination Is Node Then
                Throw New ApplicationException("Unable to paste " & Name & " to " & Destination.Name & " since it is not a Node or Well. ")
            End If
        End If

        ' A cut within the same model only retargets this object. Nothing is copied, deleted
        ' or recorded for undo here.
        If CutOrCopy = CutCopyStates.ftCut And ParentModel Is Destination.ParentModel Then
            EntityForModification = Destination
            Return
        End If

        'set EntityForModification so can all it's relevant parameters, in particular the well to stop/start and the node to rescope it to, including the node to move it to
        Dim myExistingModification As Modification
        If GetType(Curb) Is Me.GetType Then
            myExistingModification = myDestinationModel.CurbFoundFromName(mySourceName, False)
        Else
            myExistingModification = myDestinationModel.PlannedChangeFoundFromName(mySourceName, False)
        End If
        Dim myCreateNewFlag As Boolean
        If myExistingModification Is Nothing OrElse myExistingModification Is Me Then
            myCreateNewFlag = True
        Else
            'Direction of copy is me to Destination. Check if User has set a pre-established response
            If FUTUREApplication.Instance.OverwriteOrCreateCopyStatus = OverwriteOrCreateCopyStates.Overwrite Then
                myCreateNewFlag = False
            Else
                myCreateNewFlag = True
            End If
        End If

        Dim myModification As Modification
        If Not myCreateNewFlag Then
            myModification = myExistingModification
            Dim myEdit As New UserEdit(myModification, Parent_Edit)
        Else
            Destination.ParentModel.NameCheck(mySourceName, Nothing, True)
            If GetType(Curb) Is Me.GetType Then
                myModification = New Curb(Destination.ParentModel, mySourceName)
            Else
                myModification = New PlannedChange(Destination.ParentModel, mySourceName)
            End If
            Dim myEdit As New UserEdit(myModification, Parent_Edit) With {.NewlyCreatedEntityFlag = True}
        End If
        myModification.EntityForModification = Destination
        CopySettingsTo(myModification)
        ' The source is deleted only after the copy has its target and settings, so a failure
        ' earlier leaves the source in place.
        If CutOrCopy = CutCopyStates.ftCut Then
            Delete(Nothing)
        End If
    End Sub

    Friend Overrides Sub WriteResultsToDatabase_Uncompressed()
        'Not memory based profiles 
    End Sub


    Public Sub New()
        MyBase.New()
    End Sub


    Protected Overrides Sub Delete_EntitySpecific()
        MyBase.Delete_EntitySpecific()
        ' The target is cleared only on the first deletion. Clearing it through the setter
        ' also removes this modification from its node's collection.
        If Not IsDeleted Then
            'has not deleted this object alread
            EntityForModification = Nothing
        End If
    End Sub

    Public Sub New(ByVal ParentRun As Model, ByVal NameOfModification As String)
        MyBase.New(ParentRun, NameOfModification)
        ' Without an active network the target stays Nothing until it is set explicitly.
        If ParentModel.ActiveNetwork IsNot Nothing Then
            'In function call from test buttons, MyMapModel.MyModel.ActiveNetwork was nothing which caused an error in the constructor for curbs when Object Initializer is used
            EntityForModification = ParentModel.ActiveNetwork.HeadNode
        End If
    End Sub

    Private m_EntityforModification As EntityInModelWithForecastProfile
    Public Property EntityForModification As EntityInModelWithForecastProfile
        Get
            Return m_EntityforModification
        End Get
        Set(value As EntityInModelWithForecastProfile)
            ' The old node is always detached first, even when the same node is assigned
            ' again. The new value is added to a collection only if it is a Node, so a well
            ' target is stored but sits in no node's collection.
            Dim myNode = NodeForModification
            If myNode IsNot Nothing Then
                RemoveMeFromCollection(myNode)
                myNode.NotifyPropertyChanged("Modifications")
            End If
            m_EntityforModification = value
            If TypeOf m_EntityforModification Is Node Then
                AddMeToCollection(m_EntityforModification)
                m_EntityforModification.NotifyPropertyChanged("Modifications")
            End If

        End Set
    End Property
    Public ReadOnly Property NodeForModification As Node
        Get
            ' Nothing when the target is a well or another non-node entity, or when no target
            ' is set.
            If TypeOf m_EntityforModification Is Node Then
                Return EntityForModification
            Else
                Return Nothing
            End If
        End Get
    End Property
    Friend Overrides Sub UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
        ' Requires a target. With EntityForModification Nothing this call fails.
        EntityForModification.UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
    End Sub

End Class
