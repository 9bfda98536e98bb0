' Reads and writes simple values in XML nodes by XPath, and converts objects to and from XML with
' XmlSerializer. The typed getters all go through GetNodeValue, which returns the selected node's
' text or an empty string, and they return the caller's default on empty; the setters change only
' nodes that already exist. Booleans are stored as "1" or "0" by SetNodeValue_Bool and read back
' the same way by GetNodeValue_Bool. The serializers work in UTF-8 both in memory and on disk, and
' XmlToFromFile reads a file and then reuses XmlTo.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Namespace Xml
    Public Class XmlUtil
        ''' <summary>
        ''' A missing node and a node with empty text both give strDefaultValue, so the two cases
        ''' cannot be told apart.
        ''' </summary>
        Public Shared Function GetNodeValue_String(ByVal obNode As XmlNode, ByVal strElementTag As String, ByVal strDefaultValue As String) As String
            Dim strValue As String = GetNodeValue(strElementTag, obNode)

            If strValue = String.Empty Then
                Return strDefaultValue
            End If

            Return strValue
        End Function

        Public Shared Function GetNodeValue_Int32(ByVal obNode As XmlNode, ByVal strElementTag As String, ByVal iDefaultValue As Integer) As Integer
            Dim strVal As String = GetNodeValue(strElementTag, obNode)

            If strVal = String.Empty Then
                Return iDefaultValue
            End If

            ' Only empty text falls back to the default; text that does not parse, such as "abc"
            ' or "3000000000", throws FormatException or OverflowException.
            Return Int32.Parse(strVal)
        End Function

        Public Shared Function GetNodeValue_Int16(ByVal obNode As XmlNode, ByVal strElementTag As String, ByVal iDefaultValue As Short) As Short
            Dim strVal As String = GetNodeValue(strElementTag, obNode)

            If strVal = String.Empty Then
                Return iDefaultValue
            End If

            Return Int16.Parse(strVal)
        End Function

        Public Shared Function GetNodeValue_Double(ByVal obNode As XmlNode, ByVal strElementTag As String, ByVal dDefaultValue As Double) As Double
            Dim strVal As String = GetNodeValue(strElementTag, obNode)

            If strVal = String.Empty Then
                Return dDefaultValue
            End If

            ' Parsed with the current culture, so the same text can parse differently, or fail, on
            ' a machine whose culture uses another decimal separator.
            Return Double.Parse(strVal)
        End Function

        Public Shared Function GetNodeValue_Float(ByVal obNode As XmlNode, ByVal strElementTag As String, ByVal dDefaultValue As Single) As Single
            Dim strVal As String = GetNodeValue(strElementTag, obNode)

            If strVal = String.Empty Then
                Return dDefaultValue
            End If
            Return Single.Parse(strVal)
        End Function

        Public Shared Function GetNodeValue_Bool(ByVal obNode As XmlNode, ByVal strElementTag As String, ByVal bDefault As Boolean) As Boolean
            Dim val As String = GetNodeValue(strElementTag, obNode)

            If val = String.Empty Then
                Return bDefault
            End If

            Dim iValue As Integer = 0

            Try
                iValue = Int32.Parse(val)
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.Message)
                iValue = 0
            End Try

            ' Only the integer 1 counts as true: "1" gives True, "2" gives False, and "true" fails
            ' to parse, is traced, and gives False.
            Return (iValue = 1)
        End Function

        ''' <summary>
        ''' strQuery is an XPath expression evaluated against obParentNode, and only the first match
        ''' is used; unlike the typed getters, the query comes before the node. InnerText joins the
        ''' text of all descendants, so a node with child elements returns their text run together.
        ''' </summary>
        Public Shared Function GetNodeValue(ByVal strQuery As String, ByVal obParentNode As XmlNode) As String
            If obParentNode Is Nothing Then
                Throw New ArgumentException("Invalid XmlNode object", "Node")
            End If

            Dim obFoundNode As XmlNode = obParentNode.SelectSingleNode(strQuery)

            If obFoundNode Is Nothing Then
                Return String.Empty
            End If

            Return obFoundNode.InnerText
        End Function

        Public Shared Sub SetNodeValue_Int32(ByVal strTag As String, ByVal obRootNode As XmlNode, ByVal iValue As Integer)
            ' A missing node is skipped silently; no element is created, so the value is lost
            ' unless the document already has that node.
            Dim node As XmlNode = obRootNode.SelectSingleNode(strTag)
            If node IsNot Nothing Then
                node.InnerText = iValue.ToString()
            End If
        End Sub

        Public Shared Sub SetNodeValue_Int16(ByVal strTag As String, ByVal obRootNode As XmlNode, ByVal iValue As Short)
            Dim node As XmlNode = obRootNode.SelectSingleNode(strTag)
            If node IsNot Nothing Then
                node.InnerText = iValue.ToString()
            End If
        End Sub

        Public Shared Sub SetNodeValue_String(ByVal strTag As String, ByVal obRootNode As XmlNode, ByVal strValue As String)
            Dim node As XmlNode = obRootNode.SelectSingleNode(strTag)
            If node IsNot Nothing Then
                node.InnerText = strValue
            End If
        End Sub

        Public Shared Sub SetNodeValue_Bool(ByVal strTag As String, ByVal obRootNode As XmlNode, ByVal bVal As Boolean)
            Dim node As XmlNode = obRootNode.SelectSingleNode(strTag)
            If node IsNot Nothing Then
                ' Writes the "1" or "0" form that GetNodeValue_Bool reads back.
                node.InnerText = If(bVal, "1", "0")
            End If
        End Sub

        Public Shared Sub SetNodeValue_Float(ByVal strTag As String, ByVal obRootNode As XmlNode, ByVal iValue As Single)
            Dim node As XmlNode = obRootNode.SelectSingleNode(strTag)
            If node IsNot Nothing Then
                ' ToString uses the current culture, matching Single.Parse in GetNodeValue_Float
                ' on the same machine.
                node.InnerText = iValue.ToString()
            End If
        End Sub

        Public Shared Function GetAttributeValue_String(ByVal obNode As XmlNode, ByVal strAttribName As String, ByVal strDefaultValue As String) As String
            Try
                Dim obAttrib As XmlAttribute = obNode.Attributes(strAttribName)
                ' A missing attribute gives Nothing here, so reading Value throws and the Catch
                ' returns the default; a Nothing node or one without attributes ends the same way.
                ' An attribute that is present with empty text returns empty, not the default.
                Return obAttrib.Value
            Catch
                Return strDefaultValue
            End Try
        End Function

        Public Shared Function GetAttributeValue_UInt32(ByVal obNode As XmlNode, ByVal strAttribName As String, ByVal uiDefaultValue As UInt32) As UInt32
            Try
                Dim obAttrib As XmlAttribute = obNode.Attributes(strAttribName)
                ' Any failure, including a negative number like "-1" or text that overflows
                ' UInt32, returns uiDefaultValue.
                Return UInt32.Parse(obAttrib.Value)
            Catch
                Return uiDefaultValue
            End Try
        End Function

        ''' <summary>
        ''' Instance members on a class whose other members are Shared, so only an XmlUtil instance
        ''' can call it.
        ''' </summary>
        Private Function UTF8ByteArrayToString(ByVal characters As Byte()) As String

            Dim utf8 As New UTF8Encoding()
            Return utf8.GetString(characters)

        End Function

        Private Function StringToUTF8ByteArray(ByVal pXmlString As String) As Byte()

            Dim utf8 As New UTF8Encoding()
            Return utf8.GetBytes(pXmlString)

        End Function

        ''' <summary>
        ''' Serialize an object into XML
        ''' </summary>
        Public Shared Function ToXml(ByVal objToXml As Object, ByVal includeNameSpace As Boolean) As String

            Dim writer As StreamWriter = Nothing
            Dim serializer As XmlSerializer
            Dim xmlResult As String

            Try

                ' determine the type and create the appropriate
                ' XmlSerializer object
                serializer = New XmlSerializer(objToXml.GetType())

                ' a holder for the result
                Dim result As New MemoryStream()

                ' use a StreamWriter to write to the MemoryStream
                writer = New StreamWriter(result)

                ' serialize the data
                If Not includeNameSpace Then
                    ' No namespace
                    Dim ns As New XmlSerializerNamespaces()
                    ' Mapping the empty prefix to the empty namespace stops the serializer from
                    ' adding its default xmlns:xsi and xmlns:xsd declarations to the root.
                    ns.Add("", "")
                    serializer.Serialize(writer, objToXml, ns)
                Else
                    ' With namespace
                    serializer.Serialize(writer, objToXml)
                End If

                ' StreamWriter over a stream writes UTF-8 by default, so decoding with UTF8 gives
                ' back the text written; the buffer is read before the writer is closed in
                ' Finally.
                xmlResult = Encoding.UTF8.GetString(result.ToArray())

            Catch ex As Exception
                Throw ex
            Finally
                ' close the writer
                If writer IsNot Nothing Then
                    writer.Close()
                End If
            End Try

            Return xmlResult

        End Function

        ''' <summary>
        ''' Deserialize an XML string into an object
        ''' </summary>
        Public Shared Function XmlTo(ByVal xmlString As String, ByVal type As System.Type) As Object

            Dim reader As MemoryStream = Nothing
            Dim serializer As XmlSerializer
            Dim result As Object

            Try

                ' determine the type and create the appropriate
                ' XmlSerializer object
                serializer = New XmlSerializer(type)

                ' put the string into a byte array so we can open it
                ' into a memory stream
                Dim buffer As Byte() = Encoding.UTF8.GetBytes(xmlString)
                reader = New MemoryStream(buffer)

                ' recreate the data
                result = serializer.Deserialize(reader)

                ' Returns Object, which the caller casts to type; the XML root must match what
                ' type serializes to, or Deserialize throws InvalidOperationException.
                Return result
            Catch ex As Exception
                Throw ex
            Finally
                ' close the reader
                If reader IsNot Nothing Then
                    reader.Close()
                End If
            End Try

        End Function

        ''' <summary>
        ''' Serialize an object into an XML file
        ''' </summary>
        Public Shared Sub ToXml(ByVal objToXml As Object, ByVal filePath As String, ByVal includeNameSpace As Boolean)
            ' StreamWriter(filePath) creates the file or overwrites an existing one, writing
            ' UTF-8.
            Dim writer As StreamWriter = Nothing

            Try
                ' determine the type and create the appropriate
                ' XmlSerializer object
                Dim serializer As New XmlSerializer(objToXml.GetType())

                ' use a StreamWriter to write to the file
                writer = New StreamWriter(filePath)

                ' serialize the data
                If Not includeNameSpace Then

                    Dim ns As New XmlSerializerNamespaces()
                    ns.Add("", "")
                    serializer.Serialize(writer, objToXml, ns)

                Else

                    ' As usual with namespace
                    serializer.Serialize(writer, objToXml)

                End If


            Catch ex As Exception
                Throw ex
            Finally
                ' close the writer
                If writer IsNot Nothing Then
                    ' Closing in Finally releases the file even when serialization fails, though
                    ' whatever was written before the failure stays in it.
                    writer.Close()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Deserialize an XML file into an object
        ''' </summary>
        Public Shared Function XmlToFromFile(ByVal filePath As String, ByVal type As Type) As Object
            ' The whole file is read as UTF-8 text and handed to XmlTo, which encodes it back to
            ' UTF-8 bytes.
            Dim xmlText As String = File.ReadAllText(filePath, Encoding.UTF8)

            Return XmlTo(xmlText, type)
        End Function

    End Class
End Namespace
