' Pairs an entity that has a map view with its map GUI object.
Option Explicit On
Option Infer Off
Imports FUTURES.Core

Friend Interface IModelViewMap


    ReadOnly Property EntityRepresented() As FUTURES.Core.IEntityWithMapGUI


    ReadOnly Property mapGUI() As EntityMapGUI


End Interface
