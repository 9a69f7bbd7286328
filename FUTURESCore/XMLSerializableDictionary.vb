' A dictionary that XmlSerializer can write and read. Each entry becomes an item element holding a
' key element and a value element, and each of those wraps the key or value as serialized for its
' own type. WriteXml emits only the entries inside the element the caller has opened, while
' ReadXml consumes that element from its start tag to its end tag, so both must agree on element
' names and nesting.
Imports System.Xml.Serialization

Public Class XMLSerializableDictionary(Of TKey, TValue)

    Inherits Dictionary(Of TKey, TValue)
    Implements IXmlSerializable
    ' Implements the common code for serialising and deserialising objects with variables that are dictionaries
    ' See https://blogs.msdn.microsoft.com/pfxteam/2009/05/21/a-fix-for-xmlserializer-and-idictionary/
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sourceDictionary As IDictionary(Of TKey, TValue))
        MyBase.New(sourceDictionary)
    End Sub


#Region "IXmlSerializable Members"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema

        Return Nothing

    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml

        Dim keySerializer As New XmlSerializer(GetType(TKey))
        Dim valueSerializer As New XmlSerializer(GetType(TValue))

        ' An empty element has no end tag, so once read past there is nothing left; without this
        ' return the final ReadEndElement would consume the next sibling.
        Dim wasEmpty As Boolean = reader.IsEmptyElement
        reader.Read()

        If wasEmpty Then

            Return

        End If

        While reader.NodeType <> System.Xml.XmlNodeType.EndElement

            reader.ReadStartElement("item")

            reader.ReadStartElement("key")
            Dim key As TKey = CType(keySerializer.Deserialize(reader), TKey)

            reader.ReadEndElement()

            reader.ReadStartElement("value")
            Dim value As TValue = CType(valueSerializer.Deserialize(reader), TValue)

            reader.ReadEndElement()

            ' Assigning through Item rather than Add keeps the last value for a repeated key
            ' instead of throwing.
            Me.Item(key) = value

            reader.ReadEndElement()

            ' Skips whitespace between items so the loop test sees either the next item or the
            ' closing tag.
            reader.MoveToContent()
        End While
        reader.ReadEndElement()

    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml

        Dim keySerializer As New XmlSerializer(GetType(TKey))
        Dim valueSerializer As New XmlSerializer(GetType(TValue))

        For Each key As TKey In Me.Keys

            writer.WriteStartElement("item")

            writer.WriteStartElement("key")
            keySerializer.Serialize(writer, key)
            writer.WriteEndElement()

            writer.WriteStartElement("value")
            Dim value As TValue = Me.Item(key)
            valueSerializer.Serialize(writer, value)
            writer.WriteEndElement()

            writer.WriteEndElement()

        Next

    End Sub

#End Region
End Class
