''' <summary>
''' Passes a record set to an entity's map model, which reads the map properties.
''' </summary>
Module IEntityWithMapGUIExtensions

	<Runtime.CompilerServices.Extension()>
	Sub ReadMapDiagramPropertiesFromRecordSet(xEntityWithMapGUI As IEntityWithMapGUI, RS As FutureRecordSet)
		xEntityWithMapGUI.MapModel.ReadMapPropertiesFromRecordSet(RS)
	End Sub

End Module
