Module IEntityWithGUIExtensions

	''' <summary> Extend Interface IEntityWithGUI, PictogramProps or SemanticRelationProps used by classes BaseEntity and SemanticRelation (members of objects in CoreModel or FutureModel (not MapDiagram objects)), and CodingNode and CoreSemanticGraph </summary>
	<Runtime.CompilerServices.Extension()>
	Public Function ParentContainerName(xEntity As IEntityWithGUI) As String
		' No container gives an empty string rather than Nothing.
		If xEntity.ParentContainer Is Nothing Then Return String.Empty
		Return xEntity.ParentContainer.Name
	End Function

	<Runtime.CompilerServices.Extension()>
	Public Function ParentModel(xEntity As IEntityWithGUI) As Model
		If xEntity.parentEntity IsNot Nothing Then Return xEntity.parentEntity.ParentModel Else Return Nothing
	End Function

	''' <summary> Find parent container in current map diagram </summary>
	<Runtime.CompilerServices.Extension()>
	Public Function GetParentContainerFromName(xEntity As IEntityWithGUI, NameOfContainer As String, Optional RaiseExceptionIfNothing As Boolean = False) As MapContainerLabel

		' A blank or whitespace name returns Nothing without any lookup, even when
		' RaiseExceptionIfNothing is True.
		If xEntity Is Nothing OrElse String.IsNullOrWhiteSpace(NameOfContainer) Then _
																	Return Nothing

		' parentEntity must be set; only xEntity and the name are checked above.
		Return xEntity.parentEntity.MapModel.MapContainerFoundFromName(NameOfContainer, RaiseExceptionIfNothing)
	End Function

End Module
