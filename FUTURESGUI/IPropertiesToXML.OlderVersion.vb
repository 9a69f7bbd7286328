''' <summary>
''' Contract for reading and writing an object's properties from an XML file.
''' </summary>
Public Interface IPropertiesToXML
    Sub ReadPropertiesFromXML(ByVal filename As String)
    Sub WritePropertiesToXML(ByVal filename As String)
End Interface
