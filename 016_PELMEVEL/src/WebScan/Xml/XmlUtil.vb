' Shared helpers that read and write the text of child elements and read attributes of an XmlNode.
' Every element getter goes through GetNodeValue, which runs SelectSingleNode on the tag relative
' to the parent and returns that node's InnerText or an empty string. The typed getters replace an
' empty result with the caller's default, whether the element is missing or just empty. The
' numeric getters parse with the current culture and let format errors propagate, while the Bool
' getter swallows them. The setters only change elements that already exist and never create one.
' The attribute getters fall back to their default on any exception.
Namespace WebScan.Xml
    Public Class XmlUtil
        ''' <summary>
        ''' An element that is present but empty also yields the default, so empty text cannot be
        ''' told apart from a missing element.
        ''' </summary>
        Public Shared Function GetNodeValue_String(ByVal obNode As System.Xml.XmlNode, _
                ByVal strElementTag As String, _
                ByVal strDefaultValue As String) As String
            Dim strRetVal As String

            strRetVal = GetNodeValue(strElementTag, obNode)
            If strRetVal = String.Empty Then strRetVal = strDefaultValue

            Return strRetVal
        End Function


        ''' <summary>
        ''' Examples: "12" gives 12, a missing element gives the default, "abc" throws
        ''' FormatException, and "3000000000" throws OverflowException.
        ''' </summary>
        Public Shared Function GetNodeValue_Int32(ByVal obNode As System.Xml.XmlNode, _
            ByVal strElementTag As String, _
            ByVal iDefaultValue As Int32) As Int32
            Dim strRetVal As String = GetNodeValue(strElementTag, obNode)

            If strRetVal = String.Empty Then
                Return iDefaultValue
            Else
                Return Int32.Parse(strRetVal)
            End If
        End Function

        ''' <summary>
        ''' Behaves like GetNodeValue_Int32, except that values outside -32768 to 32767 throw
        ''' OverflowException.
        ''' </summary>
        Public Shared Function GetNodeValue_Int16(ByVal obNode As System.Xml.XmlNode, _
                ByVal strElementTag As String, _
                ByVal iDefaultValue As Int16) As Int16

            Dim strRetVal As String = GetNodeValue(strElementTag, obNode)

            If strRetVal = String.Empty Then
                Return iDefaultValue
            Else
                Return Int16.Parse(strRetVal)
            End If
        End Function

        ''' <summary>
        ''' Parsing follows the current culture. Under a culture that uses a comma for decimals and
        ''' a period for thousands, "1.5" reads as 15.
        ''' </summary>
        Public Shared Function GetNodeValue_Double(ByVal obNode As System.Xml.XmlNode, _
                ByVal strElementTag As String, _
                ByVal dDefaultValue As Double) As Double
            Dim strRetVal As String = GetNodeValue(strElementTag, obNode)

            If strRetVal = String.Empty Then
                Return dDefaultValue
            Else
                Return Double.Parse(strRetVal)
            End If
        End Function

        ''' <summary>
        ''' Single.Parse follows the current culture, as in GetNodeValue_Double.
        ''' </summary>
        Public Shared Function GetNodeValue_Float(ByVal obNode As System.Xml.XmlNode, _
                ByVal strElementTag As String, _
                ByVal dDefaultValue As Single) As Single
            Dim strRetVal As String = GetNodeValue(strElementTag, obNode)

            If strRetVal = String.Empty Then
                Return dDefaultValue
            Else
                Return Single.Parse(strRetVal)
            End If
        End Function

        ''' <summary>
        ''' Only text that parses to the integer 1 gives True: "1" is True, and "0" or "2" is False.
        ''' "true" fails to parse, the error is traced, and the result is False rather than
        ''' bDefault. Only a missing or empty element returns bDefault.
        ''' </summary>
        Public Shared Function GetNodeValue_Bool(ByVal obNode As System.Xml.XmlNode, _
              ByVal strElementTag As String, _
              ByVal bDefault As Boolean) As Boolean
            Dim strRetVal As String = GetNodeValue(strElementTag, obNode)

            If strRetVal = String.Empty Then
                Return bDefault
            Else
                Dim iRetVal As Integer = 0
                Try
                    iRetVal = Int32.Parse(strRetVal)
                Catch ex As Exception
                    Trace.WriteLine(ex.Message)
                    iRetVal = 0
                End Try

                Return (iRetVal = 1)
            End If
        End Function

        ''' <summary>
        ''' strQuery is an XPath expression, so a plain tag matches the first child element with
        ''' that name. InnerText joins the text of all descendants. A Nothing parent throws
        ''' ArgumentException.
        ''' </summary>
        Public Shared Function GetNodeValue(ByVal strQuery As String, ByVal obParentNode As System.Xml.XmlNode) As String
            If (obParentNode Is Nothing) Then
                Throw New ArgumentException("Invalid XmlNode object", "Node")
            End If

            Dim obNode As System.Xml.XmlNode = obParentNode.SelectSingleNode(strQuery)
            If obNode Is Nothing Then
                Return String.Empty
            Else
                Return obNode.InnerText
            End If
        End Function

        ''' <summary>
        ''' Does nothing when the element is absent. A Nothing root node throws
        ''' NullReferenceException.
        ''' </summary>
        Public Shared Sub SetNodeValue_Int32(ByVal strTag As String, ByVal obRootNode As System.Xml.XmlNode, _
                ByVal iValue As Int32)
            Dim obNode As System.Xml.XmlNode = obRootNode.SelectSingleNode(strTag)
            If (Not obNode Is Nothing) Then
                obNode.InnerText = iValue.ToString
            End If
        End Sub

        Public Shared Sub SetNodeValue_Int16(ByVal strTag As String, ByVal obRootNode As System.Xml.XmlNode, _
                ByVal iValue As Int16)
            Dim obNode As System.Xml.XmlNode = obRootNode.SelectSingleNode(strTag)
            If (Not obNode Is Nothing) Then
                obNode.InnerText = iValue.ToString
            End If
        End Sub

        Public Shared Sub SetNodeValue_String(ByVal strTag As String, ByVal obRootNode As System.Xml.XmlNode, _
                ByVal strValue As String)
            Dim obNode As System.Xml.XmlNode = obRootNode.SelectSingleNode(strTag)
            If (Not obNode Is Nothing) Then
                obNode.InnerText = strValue
            End If
        End Sub

        ''' <summary>
        ''' Writes "1" or "0", the same form GetNodeValue_Bool reads.
        ''' </summary>
        Public Shared Sub SetNodeValue_Bool(ByVal strTag As String, _
                                        ByVal obRootNode As System.Xml.XmlNode, _
                                        ByVal bVal As Boolean)
            Dim obNode As System.Xml.XmlNode = obRootNode.SelectSingleNode(strTag)
            If (Not obNode Is Nothing) Then
                obNode.InnerText = If(bVal = True, "1", "0")
            End If
        End Sub


        ''' <summary>
        ''' Single.ToString uses the current culture, so the text reads back with GetNodeValue_Float
        ''' only under a matching culture.
        ''' </summary>
        Public Shared Sub SetNodeValue_Float(ByVal strTag As String, ByVal obRootNode As System.Xml.XmlNode, _
                ByVal iValue As Single)
            Dim obNode As System.Xml.XmlNode = obRootNode.SelectSingleNode(strTag)
            If (Not obNode Is Nothing) Then
                obNode.InnerText = iValue.ToString
            End If
        End Sub

        ''' <summary>
        ''' A missing attribute leaves obAttrib as Nothing, so reading Value throws and the Catch
        ''' returns the default. A node with no attribute collection ends the same way.
        ''' </summary>
        Public Shared Function GetAttributeValue_String(ByVal obNode As System.Xml.XmlNode, ByVal strAttribName As String, _
                                                        ByVal strDefaultValue As String) As String
            Dim obAttrib As System.Xml.XmlAttribute
            Try
                obAttrib = obNode.Attributes.Item(strAttribName)
                Return obAttrib.Value
            Catch
                Return strDefaultValue
            End Try
        End Function

        ''' <summary>
        ''' Besides a missing attribute, a negative number, an overflow or non-numeric text also
        ''' returns uiDefaultValue.
        ''' </summary>
        Public Shared Function GetAttributeValue_UInt32(ByVal obNode As System.Xml.XmlNode, ByVal strAttribName As String, _
                                                        ByVal uiDefaultValue As System.UInt32) As System.UInt32
            Dim obAttrib As System.Xml.XmlAttribute

            Try
                obAttrib = obNode.Attributes.Item(strAttribName)
                Return System.UInt32.Parse(obAttrib.Value)
            Catch
                Return uiDefaultValue
            End Try
        End Function

    End Class
End Namespace
