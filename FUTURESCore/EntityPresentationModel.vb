''' <summary>
''' Provides convenience methods to get information about an Entity or EntityInScenario for presentation layers.
''' </summary>
''' <remarks>
''' Presentation models serve as a convenient way for first-order client applications (such as the
''' Windows desktop application) to work with information about business entities.  In application 
''' development design pattern terminology, they implement a MVC (model-view-controller) design pattern-
''' as in the ApplicationCore version 3 assembly of the .Net business objects (code available from codeplex.com).
''' Presentation layers (such as the presenters in the FUTURE Windows GUI) will hold a collection of presentation models 
''' - with each being associated with an <see cref="Entity"/> business entity .
''' In the FUTURE application, that business entity may ultimately be either an <see cref="EntityInModel"/> or 
''' an <see cref="EntityInScenario"/> instance.
''' <para>Furthermore, each presentation model instance can be constructed with a reference to a "backing"
''' <see cref="Entity"/> object.  Changes to that associated entity (via proxy by changing the Presentation Model
''' implementation) will, in turn, be made on the underlying backing entity.  Validation and the raising of 
''' events for the presentation layer are handled through the presentation model.  In doing so, changes to
''' business objects are soley represented by changes to the presentation model in which those
''' publically- exposed properties have been implemented.</para>
''' <para>Use of presentation models has several benefits; particularly for graphical user interfaces.
''' For example, they allow the different views relying on those properties to be synchronized without
''' having to rely on the underlying business object state.  For example, a user's changes from the FUTURE GUI
''' interface are not "committed" to the underlying business objects, unless the "OK" button is chosen
''' from some outer modeless dialog.  However, all views, such as the map, entity browser, or property
''' form, directly tied to their parent presenter remiain synchronized - since all changes are directly
''' made to these presentation models.</para>
''' </remarks>
Public MustInherit Class EntityPresentationModel
    Private m_EntityInModel As EntityInModel
    Private m_EntityInScenario As EntityInScenario

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Creates a instance of the appropriate EntityPresentationModel to present a give <see cref="EntityInModel"/> type
    ''' </summary>
    ''' <param name="EntityInModelType">The specific type of <see cref="EntityInModel"/> to present</param>
    ''' <returns>The type of the PresentationModel assocaited with that EntityInModel type</returns>
    ''' <remarks>calls to this function must be made with an explicit type (EG ReservoirPM.getpmtype(reservoirmodelentity)
    ''' </remarks>
    Public Shared Function GetPMType(ByVal EntityInModelType As Type) As Type
        If Not GetType(EntityInModel).IsAssignableFrom(EntityInModelType) Then
            Throw New ArgumentException("Type must be EntityInModel or a derived class.")
        End If
        Dim PMToReturn As Type
        ' The Select compares exact types. A subclass of a listed entity type passes the check
        ' above but reaches Case Else.
        Select Case EntityInModelType
            Case GetType(ActivityGroup) : PMToReturn = GetType(ActivityGroupPresentationModel)
            Case GetType(Connector) : PMToReturn = GetType(ConnectorPresentationModel)
            Case GetType(Curb) : PMToReturn = GetType(CurbPresentationModel)
            Case GetType(InterTankFlow) : PMToReturn = GetType(InterTankFlowPresentationModel)
            Case GetType(Network) : PMToReturn = GetType(NetworkPresentationModel)
            Case GetType(PlannedChange) : PMToReturn = GetType(PlannedChangePresentationModel)
            Case GetType(Reservoir) : PMToReturn = GetType(ReservoirPresentationModel)
            Case GetType(WorkSequence) : PMToReturn = GetType(WorkSequencePresentationModel)
            Case GetType(HCField) : PMToReturn = GetType(HCFIeldPresentationModel)
            Case GetType(Node) : PMToReturn = GetType(NodePresentationModel)
            Case GetType(Well) : PMToReturn = GetType(WellPresentationModel)
            Case GetType(Project) : PMToReturn = GetType(ProjectPresentationModel)
            Case Else : Throw New NotImplementedException(String.Format("Presentation model is not yet defined for type '{0}'", EntityInModelType.Name))
        End Select
        Return PMToReturn
    End Function


    ''' <summary>
    ''' Creates a type-specific presentation model according to the underlying entity.
    ''' </summary>
    ''' <param name="backingEntity">The entity to be presented.</param>
    ''' <remarks>Acts as a sort of type-specific factory method</remarks>
    ''' <returns>The prsentation model.</returns>
    Public Shared Function CreateTypeSpecificPM(backingEntity As Entity) As EntityPresentationModel
        Dim entityInModel As EntityInModel
        ' A scenario entity chooses its presentation model type from its model entity, but the
        ' scenario entity itself becomes the backing entity. A Nothing argument reaches the Else
        ' branch with an empty name in the message.
        If TypeOf backingEntity Is EntityInScenario Then
            entityInModel = CType(backingEntity, EntityInScenario).ModelEntity
        ElseIf TypeOf backingEntity Is EntityInModel Then
            entityInModel = CType(backingEntity, EntityInModel)
            ' A model entity with scenario properties is refused, because without a scenario there
            ' would be nowhere to take those values from.
            If entityInModel.HasScenarioProperties Then
                Throw New FUTUREException("Presentation model for entities with scenario properties requires a backing entity of type EntityInScenario")
            End If
        Else
            Throw New NotImplementedException(String.Format("Entity '{0}' is neither an EntityInModel nor an EntityInScenario.",
                                                            backingEntity?.Name))
        End If
        ' Each presentation model type needs a public parameterless constructor for
        ' Activator.CreateInstance. Initialize runs only after construction.
        Dim ToReturn As EntityPresentationModel = CType(Activator.CreateInstance(GetPMType(entityInModel.GetType)), EntityPresentationModel)
        ToReturn.Initialize(backingEntity)
        Return ToReturn
    End Function

    ''' <summary>
    ''' Initializes the Entity property with the backing entity reference.
    ''' </summary>
    ''' <param name="backingEntity">The entity stored.</param>
    ''' <remarks>Any call to Update must call me.Backing.NotifyPropertyChanged()</remarks>
    Public Overridable Sub Initialize(backingEntity As Entity)
        If TypeOf backingEntity Is EntityInScenario Then
            m_EntityInScenario = CType(backingEntity, EntityInScenario)
            m_EntityInModel = CType(backingEntity, EntityInScenario).ModelEntity
        ElseIf TypeOf backingEntity Is EntityInModel Then
            m_EntityInScenario = Nothing
            m_EntityInModel = CType(backingEntity, EntityInModel)
        Else
            Throw New NotImplementedException(String.Format("Entity '{0}' is neither an EntityInModel nor an EntityInScenario.",
                                                            backingEntity?.Name))
        End If
    End Sub

    ''' <summary>
    ''' Initializes the Backing Entity reference.
    ''' </summary>
    ''' <param name="backingEntity">An entity implementing teh <see cref="Entity"/> interface</param>
    Public Sub New(backingEntity As Entity)
        ' Initialize is overridable and runs here before a derived class's constructor body and
        ' field initialisers. An override must not rely on state set up there.
        Me.New()
        Initialize(backingEntity)
    End Sub

    ''' <summary>
    ''' Converts a value in internal (field) units into a string in the units used by the FUTURE GUI for a given property.
    ''' </summary>
    ''' <param name="Value">The value in internal units</param>
    ''' <param name="PhyQuantity">The physical quantity</param>
    ''' <param name="MetricMultiplier">The multiplier to go to display (GUI) units</param>
    ''' <param name="FieldMultiplier">The multiplier to go from display to internal units.</param>
    ''' <param name="stringFormat">The format string to use in formatting the numeric value</param>
    ''' <param name="numSigFig">A given number of significant figures to use in formatting the string</param>
    Friend Function ConvertFromFieldToGuiUnitsString(Value As Double, PhyQuantity As PhysicalQuantityList,
                                                     Optional MetricMultiplier As Double = 1,
                                                     Optional FieldMultiplier As Double = 1,
                                                     Optional stringFormat As String = "G12",
                                                     Optional numSigFig As Integer = 0) As String
        ' This depends on Initialize having run, because ParentModel reads the model entity.
        Return ParentModel.ConvertFromFieldToGuiUnitsString(Value, PhyQuantity, MetricMultiplier, FieldMultiplier, stringFormat, numSigFig)
    End Function

    ''' <summary>
    ''' Converts a string value from the FUTURE GUI into units used internally for a given property.
    ''' </summary>
    ''' <param name="Value">The value from the GUI</param>
    ''' <param name="PhyQuantity">The physical quantity</param>
    ''' <param name="MetricMultiplier">The multiplier to go to display (GUI) units</param>
    ''' <param name="FieldMultiplier">The multiplier to go from display to internal units.</param>
    ''' <remarks>These parameters are passed thorugh ByRef since the FutureProp class sets them to ensure
    ''' proper conversion.</remarks>
    Friend Function ConvertFromGuiStringToFieldUnits(Value As String, PhyQuantity As PhysicalQuantityList,
                                                     Optional ByRef MetricMultiplier As Double = 1,
                                                     Optional ByRef FieldMultiplier As Double = 1) As Double
        ' The multipliers are ByRef so the values set by the parent model's conversion reach the
        ' caller.
        Return ParentModel.ConvertFromGuiStringToFieldUnits(Value, PhyQuantity, MetricMultiplier, FieldMultiplier)
    End Function


    ''' <summary>
    ''' Accessor for the associated Scenario Entity (if any)
    ''' </summary>
    ''' <value>If the entity is a <see cref="EntityInScenario"/> instance, returns that scenario instance.  Otherwise, returns Nothing</value>
    ''' <returns>The EntityInScenario instance (if any)</returns>
    ''' <remarks>
    ''' Use this method with caution; use of a Scenario assocaited 
    ''' entity as the backing object defeats the design pattern purpose described above.
    ''' </remarks>
    Public ReadOnly Property ScenarioEntity() As EntityInScenario
        Get
            Return m_EntityInScenario
        End Get
    End Property

    ''' <summary>
    ''' Accessor for the associated model Entity (if any)
    ''' </summary>
    ''' <value>The model entity underlying this presentation model</value>
    ''' <returns>The EntityInModel instance</returns>
    Public ReadOnly Property ModelEntity() As EntityInModel
        Get
            Return m_EntityInModel
        End Get
    End Property

    Public ReadOnly Property ParentModel() As Model
        Get
            Return m_EntityInModel.ParentModel
        End Get
    End Property


    ''' <summary>
    ''' Accessor for the name property
    ''' </summary>
    ''' <value>Sets the name.</value>
    ''' <returns>The name string for the presentation model reference</returns>
    Public Property Name() As String
        Get
            Return ModelEntity.Name
        End Get
        Set(ByVal value As String)
            ModelEntity.Name = value
        End Set
    End Property

    Public ReadOnly Property ScenarioName() As String
        Get
            ' This is only valid for a scenario-backed model. For a model-only entity,
            ' ScenarioEntity is Nothing and this throws NullReferenceException.
            Return ScenarioEntity.ParentScenario.ScenarioName
        End Get
    End Property

    ''' <summary>
    ''' Accessor for remarks
    ''' </summary>
    ''' <value>Sets the remarks for the associated <see cref="EntityInModel"/></value>
    ''' <returns>A string representing the entitity's remarks (as a StringBuilder object)</returns>
    Public Property Remarks() As String
        Get
            Return ModelEntity.Remarks.ToString()
        End Get
        Set(ByVal value As String)
            ' The old StringBuilder is replaced rather than edited, so references to it held
            ' elsewhere no longer reflect the remarks.
            ModelEntity.Remarks = New Text.StringBuilder(value)
        End Set
    End Property

    Public Property RemarksAsSingleString() As String
        Get
            Return ModelEntity.RemarksAsSingleLineString
        End Get
        Set(value As String)
            ModelEntity.SetRemarksFromSingleLineString(value)
        End Set
    End Property

    ''' <summary>
    ''' Accessor fort he entity Id
    ''' </summary>
    ''' <value>The new ID for the associated <see cref="EntityInModel"/></value>
    ''' <returns>The ID of the Entity as a string.</returns>
    Public Property ID() As String
        Get
            Return ModelEntity.Id
        End Get
        Set(ByVal value As String)
            ModelEntity.Id = value
        End Set
    End Property


    ''' <summary>
    ''' Accessor for the entity approval status
    ''' </summary>
    ''' <value>The approval status - a <see cref="EntityInModel.ApprovalStates"/></value>
    ''' <returns>The current setting fo the approval status</returns>
    Public ReadOnly Property ApprovalStatus() As EntityInModel.ApprovalStates
        Get
            Return ModelEntity.ApprovalStatus
        End Get
    End Property


    ''' <summary>
    ''' Accessor for the headline approval status
    ''' </summary>
    ''' <value>The string representation of the new status</value>
    ''' <returns>The current setting as a string</returns>
    Public Property ApprovalStatusString() As String
        Get
            Return ModelEntity.ApprovalStatus.ToString
        End Get
        Set(ByVal value As String)
            Dim res As EntityInModel.ApprovalStates
            ' The parse ignores case, so "working" gives Working. An unparsable string is ignored
            ' without error, and a numeric string parses even when no member has that value.
            If [Enum].TryParse(value, True, res) Then
                ModelEntity.SetApprovalStatusWithChecks(res)
            End If
        End Set
    End Property

    ''' <summary>
    ''' function to check if entity is editable at its current level
    ''' </summary>
    Public ReadOnly Property IsAtWorkingLevel As Boolean
        Get
            Return ModelEntity.ApprovalStatus = EntityInModel.ApprovalStates.Working
        End Get
    End Property

    ''' <summary>
    ''' Base class function for validation of presentation model properties
    ''' </summary>
    ''' <param name="propertyName">The name of the property to be validated</param>
    ''' <param name="valueToValidate">The proposed value for the given property</param>
    ''' <param name="validationMessage">Return parameter for any valdiation message</param>
    ''' <returns>A boolean, True if valid, fasle otherwise</returns>
    Protected Function isValid(ByVal propertyName As String, ByVal valueToValidate As Object,
                      ByRef validationMessage As String) As Boolean
        'Assume no validation message for now
        validationMessage = String.Empty
        'Handle name changes separately
        Select Case propertyName
            ' Only Name is validated. NameCheck reports problems as InvalidEntityNameException,
            ' whose message becomes the validation message, and any other exception propagates.
            Case "Name"
                Try
                    ParentModel.NameCheck(CStr(valueToValidate), ModelEntity, False)
                Catch ex As InvalidEntityNameException
                    validationMessage = ex.Message
                End Try
            Case Else
                ' An unknown property name is reported as invalid, so derived classes must handle
                ' their own properties before reaching this.
                validationMessage = "Unrecognized property '" & propertyName & "'."
        End Select
        ' A message made only of whitespace still counts as valid.
        If String.IsNullOrWhiteSpace(validationMessage) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Validates presentation model attributes, particularly against the constraint system. Raises Entity validation events.
    ''' </summary>
    ''' <remarks>Basic presentation models don't do anything with this method.</remarks>
    Public Overridable Sub ValidateAndRefresh()
    End Sub

End Class
