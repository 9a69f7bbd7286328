''' <summary>
''' Contract for loading and saving an object's properties through a named XML file.
''' </summary>
Public Interface IPropertiesToXML
    Sub ReadPropertiesFromXML(ByVal filename As String)
    Sub WritePropertiesToXML(ByVal filename As String)
End Interface
