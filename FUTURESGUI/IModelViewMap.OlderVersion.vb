' Exposes an entity that has a map GUI, along with that map GUI.
Imports FUTURES.Core
Interface IModelViewMap
    ReadOnly Property EntityRepresented As IEntityWithMapGUI
    ReadOnly Property mapGUI As EntityMapGUI

End Interface
