' Holds a selection of names together with an origin string, and saves it to or loads it from an
' XML file with XmlSerializer. The public fields and parameterless constructor are what the
' serializer reads and writes.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Public Class SerializableSelectionOfNames

    Public Origin As String
    Public Names As HashSet(Of String)

    ''' <summary>
    ''' Names starts as an empty set, so a newly constructed selection never has Nothing there.
    ''' </summary>
    Public Sub New()
        Names = New HashSet(Of String)
    End Sub

    Public Shared Function GetFromFile(FileAddress As String) As SerializableSelectionOfNames
        Dim selection As SerializableSelectionOfNames
        Dim serializer As New XmlSerializer(GetType(SerializableSelectionOfNames))
        Using reader As New StreamReader(FileAddress)
            selection = CType(serializer.Deserialize(XmlReader.Create(reader)), SerializableSelectionOfNames)
        End Using
        Return selection
    End Function

    Public Sub WriteToFile(FileAddress As String)
        Dim serializer As New XmlSerializer(GetType(SerializableSelectionOfNames))
        ' The file is overwritten rather than appended to, and it is written as UTF-16.
        Using writer As New StreamWriter(FileAddress, False, Encoding.Unicode)
            serializer.Serialize(writer, Me)
        End Using
    End Sub

End Class
