Imports System.Xml
Imports System.Xml.Serialization

Namespace Global.RENVATEC.Utilities

    ''' <summary>
    ''' A dictionary that XmlSerializer can write and read (a report combiner's output files go through
    ''' it with the combiner): each entry is &lt;item&gt;&lt;key&gt;..&lt;/key&gt;&lt;value&gt;..&lt;/value&gt;&lt;/item&gt;.
    ''' </summary>
    <Serializable>
    Public Class SerializableDictionary(Of TKey, TValue)
        Inherits Dictionary(Of TKey, TValue)
        Implements IXmlSerializable

        ' A serializer built with a root attribute generates an assembly that is never unloaded, so
        ' each closed type builds its key and value serializers once.
        Private Shared ReadOnly _serializers As New Lazy(Of XmlSerializer())(Function() {New XmlSerializer(GetType(TKey), New XmlRootAttribute("key")), New XmlSerializer(GetType(TValue), New XmlRootAttribute("value"))})

        Public Sub New()
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Function GetSchema() As Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            Dim keySerializer As XmlSerializer = _serializers.Value(0)
            Dim valueSerializer As XmlSerializer = _serializers.Value(1)
            Dim isEmpty As Boolean = reader.IsEmptyElement
            reader.Read()
            If isEmpty Then Return
            While reader.MoveToContent() = XmlNodeType.Element
                reader.ReadStartElement("item")
                Dim key As TKey = CType(keySerializer.Deserialize(reader), TKey)
                Add(key, CType(valueSerializer.Deserialize(reader), TValue))
                reader.ReadEndElement()
            End While
            reader.ReadEndElement()
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            Dim keySerializer As XmlSerializer = _serializers.Value(0)
            Dim valueSerializer As XmlSerializer = _serializers.Value(1)
            For Each entry As KeyValuePair(Of TKey, TValue) In Me
                writer.WriteStartElement("item")
                keySerializer.Serialize(writer, entry.Key)
                valueSerializer.Serialize(writer, entry.Value)
                writer.WriteEndElement()
            Next
        End Sub

    End Class

End Namespace
