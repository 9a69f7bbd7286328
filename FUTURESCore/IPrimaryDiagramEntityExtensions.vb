''' <summary>
''' Reassigns an entity's parent map container given only that container's name.
''' </summary>
Module IPrimaryDiagramEntityExtensions

	<Runtime.CompilerServices.Extension()>
	Sub UpdateParentContainerFromName(xEntity As IEntityWithPrimaryDiagram, NameOfNewParentContainer As String)
		' A blank or whitespace name yields Nothing, which is still passed on below.
		Dim ParentCont = IEntityWithGUIExtensions.GetParentContainerFromName(xEntity, NameOfNewParentContainer)
		xEntity.PictogramProps.UpdateParentContainer(ParentCont, True)
	End Sub




End Module
