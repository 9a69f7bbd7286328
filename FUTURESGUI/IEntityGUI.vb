' Contract for a diagram element tied to one entity, which is initialized with that entity and its
' diagram page, refreshed from it and deleted.
Option Explicit On
Option Infer Off
Imports MindFusion.Diagramming
Imports FUTURES.Core

Friend Interface IEntityGUI


    ReadOnly Property EntityRepresented() As IEntityWithGUI

    ReadOnly Property DetailsTextForGUI() As String


    Sub Initialize(entityToRepresent As IEntityWithGUI, parentDiagram As DiagramPage)

    Sub RefreshPropertiesFromEntity()


    ''' <summary>
    ''' returnMessage is ByRef so an implementation can pass back text along with the Boolean
    ''' answer.
    ''' </summary>
    Function AllowDelete(ByRef returnMessage As String) As Boolean

    Sub Delete()


End Interface
