''' <summary>
''' Adds a ParentModel lookup to any IModelViewMap, returning Nothing when the map or the entity it
''' represents is missing.
''' </summary>
Friend Module IModelViewMapExtensions

    <System.Runtime.CompilerServices.Extension> Public Function ParentModel(xModelViewMap As IModelViewMap) As Core.Model
        If xModelViewMap Is Nothing OrElse xModelViewMap.EntityRepresented Is Nothing Then Return Nothing
        Return xModelViewMap.EntityRepresented.ParentModel
    End Function

End Module
