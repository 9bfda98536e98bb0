' Extends the generic Dictionary so XmlSerializer can read and write it as item elements, each
' holding a key element and a value element. WriteXml emits that layout and ReadXml consumes
' exactly the same one, so a change to element names in one method must be made in the other as
' well. Keys and values go through separate XmlSerializer instances built for TKey and TValue on
' each call.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports PELMEVEL.Engine.DocEngine

Namespace Engine.Dictionary
<XmlRoot("dictionary")> _
Public Class SerializableDictionary(Of TKey, TValue)
    Inherits System.Collections.Generic.Dictionary(Of TKey, TValue)
    Implements IXmlSerializable

#Region "IXmlSerializable Members"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim keySerializer As New XmlSerializer(GetType(TKey))
        Dim valueSerializer As New XmlSerializer(GetType(TValue))

        ' An empty element has no end tag, so the reader is moved past it and the method returns
        ' before the closing ReadEndElement, which would otherwise fail.
        Dim wasEmpty As Boolean = reader.IsEmptyElement()
        reader.Read()
        If wasEmpty Then Exit Sub

        While reader.NodeType <> XmlNodeType.EndElement
            reader.ReadStartElement("item")

            reader.ReadStartElement("key")
            Dim key As TKey = CType(keySerializer.Deserialize(reader), TKey)
            reader.ReadEndElement()

            reader.ReadStartElement("value")
            Dim value As TValue = CType(valueSerializer.Deserialize(reader), TValue)
            reader.ReadEndElement()


            ' Add throws when the key is already present, so a document with a repeated key ends
            ' the read with that exception.
            Me.Add(key, value)

            reader.ReadEndElement()
            reader.MoveToContent()

        End While
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Dim keySerializer As New XmlSerializer(GetType(TKey))
        Dim valueSerializer As New XmlSerializer(GetType(TValue))
        For Each key As TKey In Keys
            writer.WriteStartElement("item")

            writer.WriteStartElement("key")
            keySerializer.Serialize(writer, key)
            writer.WriteEndElement()

            writer.WriteStartElement("value")
            Dim value As TValue = Me(key)
            valueSerializer.Serialize(writer, value)
            writer.WriteEndElement()

            writer.WriteEndElement()
        Next
    End Sub
#End Region
End Class
End Namespace
