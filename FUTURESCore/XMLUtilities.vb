' Helpers that convert objects to XML through XmlSerializer and back, via files or strings, plus
' plain text file reading and writing. Only SerializeToXMLFile can rename the root element.
' Serializers built with a custom root are kept in a shared cache keyed by type and root name and
' guarded by a lock. Every other path makes a new serializer on each call.
Imports System.Xml.Serialization

Public Module XMLUtilities
    ' General helper functions for converting classes to xml and back
    ' used to store costs and assets in a standard way
    Private ReadOnly rootSerializers As New Dictionary(Of Tuple(Of Type, String), XmlSerializer)

    Public Sub SerializeToXMLFile(ByVal itemToSerialize As Object,
                                  ByVal filename As String,
                                  Optional rootElementName As String = "")
        Dim serializer As XmlSerializer

        ' The default empty string, or any blank name, keeps the root element the type itself maps
        ' to.
        If String.IsNullOrWhiteSpace(rootElementName) Then
            serializer = New XmlSerializer(itemToSerialize.GetType)
        Else
            ' The key pairs the type with the name, so the same root name used for another type
            ' gets its own serializer.
            Dim key = Tuple.Create(itemToSerialize.GetType, rootElementName)
            SyncLock rootSerializers
                If Not rootSerializers.TryGetValue(key, serializer) Then
                    serializer = New XmlSerializer(itemToSerialize.GetType,
                                                   New XmlRootAttribute(rootElementName))
                    rootSerializers.Add(key, serializer)
                End If
            End SyncLock
        End If


        ' StreamWriter creates the file or overwrites an existing one and writes UTF-8.
        Using fs As IO.StreamWriter = New IO.StreamWriter(filename)

            serializer.Serialize(fs, itemToSerialize)
            fs.Close()
        End Using
    End Sub

    Public Function SerializeToXMLString(ByVal itemToSerialize As Object) As String
        Dim SB = New System.Text.StringBuilder
        ' Because the target is a StringWriter, the XML declaration in the result names utf-16
        ' encoding.
        Dim writer As New XmlSerializer(itemToSerialize.GetType)
        Using fs As New System.IO.StringWriter(SB)
            writer.Serialize(fs, itemToSerialize)
        End Using

        Return SB.ToString
    End Function

    ''' <summary>
    ''' Expects the root element that T maps to by default, so a file written with a custom
    ''' rootElementName is not read back by this.
    ''' </summary>
    Public Function DeserializeFromXMLFile(Of T)(ByVal filename As String) As T

        Dim serializer As New XmlSerializer(GetType(T))
        Dim item As T
        Using fs As IO.StreamReader = New IO.StreamReader(filename)
            Dim rdr = System.Xml.XmlReader.Create(fs)
            item = DirectCast(serializer.Deserialize(rdr), T)
        End Using
        Return item
    End Function

    Public Function DeserializeFromXMLString(Of T)(ByVal XMLString As String) As T

        Dim serializer As New XmlSerializer(GetType(T))
        Dim item As T

        Using fs As New System.IO.StringReader(XMLString)
            item = DirectCast(serializer.Deserialize(System.Xml.XmlReader.Create(fs)), T)
        End Using
        Return item
    End Function

    Public Function ReadFileToString(filePath As String) As String
        ' Open the file to read from.
        Using sr As System.IO.StreamReader = New System.IO.StreamReader(filePath)
            Return sr.ReadToEnd
        End Using
    End Function

    Public Sub WriteStringToFile(text As String, filePath As String)
        ' An existing file is overwritten.
        Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(filePath)
            sw.Write(text)
        End Using
    End Sub

End Module
