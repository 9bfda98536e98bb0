' Holds the settings shared by OCR template fields and tables (name, kind, data type, emptiness,
' text colour, floating placement, keywords, page and key flag) and moves them to and from XML.
' Load reads these settings from child elements of a given node by name. CreateXmlNode writes
' children with the same names under a root element that each subclass supplies through
' CreateThisRootElement. Equality and hashing depend only on the runtime type and a
' case-insensitive name, so two objects of one subclass with the same name are equal whatever
' their other settings.
Option Strict On
Option Explicit On 

Imports PELMEVEL.TrainerLib

Namespace TemplateManagement

#Region "OcrTemplateObject"
    ''' <summary>
    ''' base class for the fields and tables
    ''' </summary>
    Public MustInherit Class OcrTemplateObject
        Private m_strFieldName As String
        ''' <summary>
        ''' Friend rather than Private, so other code in the assembly can set the kind directly; it
        ''' defaults to an individual field.
        ''' </summary>
        Friend m_FieldType As OcrFieldType = OcrFieldType.IndividualField
        Private m_FieldDataType As OcrFieldDataType = OcrFieldDataType.Text
        Private m_bCanBeEmpty As Boolean = False
        Private m_bWhiteTextOnDarkBg As Boolean = False
        Private m_bIsKeyField As Boolean = False
        Private m_FloatingType As OcrFieldFloatingType = OcrFieldFloatingType.None
        Private m_FloatingValue As String = ""
        Private m_Keywords As String = ""
        ''' <summary>
        ''' Stays 0 until it is set or loaded.
        ''' </summary>
        Private m_PageNumber As Integer
        Private m_KeywordLine As OcrDocumentKeywordLine = OcrDocumentKeywordLine.SameLine

        Public Property Name() As String
            Get
                Return Me.m_strFieldName
            End Get
            Set(ByVal Value As String)
                Me.m_strFieldName = Value
            End Set
        End Property
        Public Property FieldType() As OcrFieldType
            Get
                Return Me.m_FieldType
            End Get
            Set(ByVal Value As OcrFieldType)
                Me.m_FieldType = Value
            End Set
        End Property
        Public Property FieldDataType() As OcrFieldDataType
            Get
                Return Me.m_FieldDataType
            End Get
            Set(ByVal Value As OcrFieldDataType)
                Me.m_FieldDataType = Value
            End Set
        End Property
        Public Property CanBeEmpty() As Boolean
            Get
                Return Me.m_bCanBeEmpty
            End Get
            Set(ByVal Value As Boolean)
                Me.m_bCanBeEmpty = Value
            End Set
        End Property
        Public Property WhiteTextOnDarkBackground() As Boolean
            Get
                Return Me.m_bWhiteTextOnDarkBg
            End Get
            Set(ByVal Value As Boolean)
                Me.m_bWhiteTextOnDarkBg = Value
            End Set
        End Property

        Public Property FieldFloatingType() As OcrFieldFloatingType
            Get
                Return Me.m_FloatingType
            End Get
            Set(ByVal Value As OcrFieldFloatingType)
                Me.m_FloatingType = Value
            End Set
        End Property

        Public Property FieldFloatingValue() As String
            Get
                Return Me.m_FloatingValue
            End Get
            Set(ByVal Value As String)
                Me.m_FloatingValue = Value
            End Set
        End Property

        Public Property FieldPageNumber() As Integer
            Get
                Return Me.m_PageNumber
            End Get
            Set(ByVal Value As Integer)
                Me.m_PageNumber = Value
            End Set
        End Property

        Public Property FieldKeywords() As String
            Get
                Return Me.m_Keywords
            End Get
            Set(ByVal Value As String)
                Me.m_Keywords = Value
            End Set
        End Property

        Public Property FieldKeywordsLine() As OcrDocumentKeywordLine
            Get
                Return Me.m_KeywordLine
            End Get
            Set(ByVal Value As OcrDocumentKeywordLine)
                Me.m_KeywordLine = Value
            End Set
        End Property

        Public Property IsKeyField() As Boolean
            Get
                Return Me.m_bIsKeyField
            End Get
            Set(ByVal Value As Boolean)
                Me.m_bIsKeyField = Value
            End Set
        End Property

        ''' <summary>
        ''' The shared Object.Equals returns True when both are Nothing and False when only one is;
        ''' otherwise it calls the Equals override below, so comparing with Nothing through = never
        ''' throws.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal o1 As OcrTemplateObject, ByVal o2 As OcrTemplateObject) As Boolean
            Return Object.Equals(o1, o2)
        End Operator

        Public Overloads Shared Operator <>(ByVal o1 As OcrTemplateObject, ByVal o2 As OcrTemplateObject) As Boolean
            Return Not (o1 = o2)
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If

            ' The runtime types must match exactly, so objects of two different subclasses are
            ' never equal even if their names match.
            If Not Me.GetType() Is obj.GetType() Then
                Return False
            End If

            Dim right As OcrTemplateObject = CType(obj, OcrTemplateObject)

            ' The ignore-case compare uses the current culture, so "Total" and "TOTAL" are equal;
            ' two objects whose names are both Nothing also compare equal.
            If 0 <> String.Compare(right.Name, Me.Name, True) Then
                Return False
            End If

            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A Nothing name hashes to 0, which agrees with Equals treating two Nothing names as
            ' equal. Otherwise the current-culture ignore-case comparer keeps the hash in line
            ' with the comparison in Equals.
            If Me.Name Is Nothing Then
                Return 0
            End If
            Return System.StringComparer.CurrentCultureIgnoreCase.GetHashCode(Me.Name)
        End Function

        ''' <summary>
        ''' Subclasses can override this to read more elements; each value is looked up by its child
        ''' element name, with a fallback passed in for when it is absent.
        ''' </summary>
        Public Overridable Sub Load(ByVal obTopNode As System.Xml.XmlNode)
            If obTopNode Is Nothing Then
                ' A missing node raises ArgumentException, not ArgumentNullException, with the
                ' parameter name "Field".
                Throw New ArgumentException("Invalid region location node", "Field")
            End If

            Me.Name = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obTopNode, "name", String.Empty)

            ' The fallback 0 matches no case below, so a node without a valid type element throws.
            ' By then Name has already been overwritten.
            Dim iVal As Integer = PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obTopNode, "type", 0)

            ' Only 1 to 4 are accepted, mapped to the four field kinds; any other number throws
            ' ApplicationException.
            Select Case iVal
                Case 1
                    Me.FieldType = OcrFieldType.IndividualField
                Case 2
                    Me.FieldType = OcrFieldType.TableField
                Case 3
                    Me.FieldType = OcrFieldType.TableColumnField
                Case 4
                    Me.FieldType = OcrFieldType.ImageField
                Case Else
                    Throw New ApplicationException("Invalid field type specified in document")
            End Select

            ' The number, or 0 when the element is absent, is cast to OcrFieldDataType as it
            ' stands.
            iVal = PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obTopNode, "datatype", 0)
            Try
                Me.FieldDataType = CType(iVal, OcrFieldDataType)
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.Message)
                Me.FieldDataType = OcrFieldDataType.Text
            End Try

            Dim strCanBeEmpty As String = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obTopNode, "canbeempty", String.Empty)

            ' Only the exact text "0" (the case is ignored) clears the flag. An absent or empty
            ' element, "1" or "false" all set CanBeEmpty to True, even though the field's default
            ' is False.
            If 0 = String.Compare(strCanBeEmpty, "0", True, System.Globalization.CultureInfo.InvariantCulture) Then
                Me.CanBeEmpty = False
            Else
                Me.CanBeEmpty = True
            End If

            Dim strWhiteOnDark As String = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obTopNode, "whiteondark", String.Empty)
            ' Unlike canbeempty, the default here is False: only "1" turns the flag on, and an
            ' absent or empty element leaves it off.
            If String.Empty <> strWhiteOnDark AndAlso 0 = String.Compare(strWhiteOnDark, "1", True, System.Globalization.CultureInfo.InvariantCulture) Then
                ' The field is written directly; the property setter does nothing more than this,
                ' so the effect is the same.
                Me.m_bWhiteTextOnDarkBg = True
            Else
                Me.m_bWhiteTextOnDarkBg = False
            End If

            ' The floating type and keyword-line values are cast from integers, with 0 as the
            ' fallback when the element is absent.
            Me.m_FloatingType = CType(PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obTopNode, "floatingtype", 0), OcrFieldFloatingType)
            Me.m_FloatingValue = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obTopNode, "floatingvalue", "")
            Me.m_Keywords = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obTopNode, "keywords", "")
            Me.m_KeywordLine = CType(PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obTopNode, "keywordsLine", 0), OcrDocumentKeywordLine)
            Me.m_PageNumber = PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obTopNode, "pagenumber", 0)
            ' CreateXmlNode writes this flag as "1" or "0".
            Me.m_bIsKeyField = PELMEVEL.Xml.XmlUtil.GetNodeValue_Bool(obTopNode, "iskeyfield", False)

        End Sub
        ''' <summary>
        ''' The subclass's root element is created first, and then the eleven child elements are
        ''' appended in a fixed order. This method returns the root but does not attach it to obDoc;
        ''' that is left to the caller.
        ''' </summary>
        Public Overridable Function CreateXmlNode(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlNode

            If obDoc Is Nothing Then
                ' The parameter name reported is "Document", not obDoc.
                Throw New ArgumentNullException("Document", "Source xml document is empty")
            End If

            Dim obXmlRoot As System.Xml.XmlElement = Me.CreateThisRootElement(obDoc)
            Dim obXmlElem As System.Xml.XmlElement

            obXmlElem = obDoc.CreateElement("name")
            obXmlElem.InnerText = Me.Name
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("type")
            ' The "d" format writes the enum's numeric value, which is the number Load's Select
            ' Case maps back to a field kind (1 to 4).
            obXmlElem.InnerText = Me.FieldType.ToString("d")
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("datatype")
            obXmlElem.InnerText = Me.FieldDataType.ToString("d")
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("canbeempty")
            ' Booleans are written as "1" or "0": Load treats canbeempty as False only for "0",
            ' and whiteondark as True only for "1".
            obXmlElem.InnerText = If(Me.CanBeEmpty, "1", "0")
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("whiteondark")
            obXmlElem.InnerText = If(Me.WhiteTextOnDarkBackground, "1", "0")
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("floatingtype")
            obXmlElem.InnerText = Me.FieldFloatingType.ToString("d")
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("floatingvalue")
            obXmlElem.InnerText = Me.FieldFloatingValue
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("keywords")
            obXmlElem.InnerText = Me.FieldKeywords
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("keywordsLine")
            obXmlElem.InnerText = Me.FieldKeywordsLine.ToString("d")
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("pagenumber")
            ' Integer "d" format gives plain decimal digits, for example 3 becomes "3".
            obXmlElem.InnerText = Me.FieldPageNumber.ToString("d")
            obXmlRoot.AppendChild(obXmlElem)

            obXmlElem = obDoc.CreateElement("iskeyfield")
            obXmlElem.InnerText = If(Me.m_bIsKeyField, "1", "0")
            obXmlRoot.AppendChild(obXmlElem)

            Return obXmlRoot

        End Function

        ''' <summary>
        ''' Each subclass supplies the element that becomes the root of its XML. CreateXmlNode calls
        ''' this before adding any children.
        ''' </summary>
        Friend MustOverride Function CreateThisRootElement(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlElement

    End Class
#End Region

End Namespace
