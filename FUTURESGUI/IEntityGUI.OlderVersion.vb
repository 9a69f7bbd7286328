' Contract for a diagram element that shows an entity on a page, where AllowDelete passes back a
' message by reference.
Imports FUTURES.Core
Interface IEntityGUI
    ReadOnly Property EntityRepresented As IEntityWithGUI
    ReadOnly Property DetailsTextForGUI As String
    Sub Initialize(ByVal entityToRepresent As IEntityWithGUI, ByVal parentDiagram As MindFusion.Diagramming.DiagramPage)
    Sub RefreshPropertiesFromEntity()
    Function AllowDelete(ByRef returnMessage As String) As Boolean
    Sub Delete()

End Interface
