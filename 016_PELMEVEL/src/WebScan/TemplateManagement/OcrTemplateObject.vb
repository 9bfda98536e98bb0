' Abstract base for template fields and tables that holds their shared settings and round-trips
' them through XML. Load reads named child elements of a given node, falling back to XmlUtil
' defaults. CreateXmlNode writes the same values as children of a root element that each subclass
' supplies through CreateThisRootElement. The element names used by the two methods must stay in
' step, or a saved object will not load back. Equality and hashing depend only on the runtime type
' and on the name compared without case, so two objects of one class whose names differ only in
' case are equal and hash alike, whatever their other settings.
Imports PELMEVEL.WebScan.Xml
Namespace WebScan.TemplateManagement
	Public MustInherit Class OcrTemplateObject
		Private m_strName As String

		''' <summary>
		''' This field is Friend so that subclass constructors can set the kind directly;
		''' OcrTemplateField and OcrTemplateTable both do.
		''' </summary>
		Friend m_FieldType As OcrFieldType = OcrFieldType.IndividualField
		Private m_FieldDataType As OcrFieldDataType = OcrFieldDataType.Text
		Private m_bIsEmptyAllowed As Boolean = False
		Private m_bWhiteTextOnDarkBKgrnd As Boolean = False
		Private m_bKeyField As Boolean = False

		Private m_FieldFloatingType As OcrFieldFloatingType = OcrFieldFloatingType.None
		Private m_FieldFloatingValue As String = ""
		Private m_FieldKeywords As String = ""
		Private m_fldKeywordsLine As OcrDocumentKeywordLine = OcrDocumentKeywordLine.SameLine
		''' <summary>
		''' Stays 0 until it is set or loaded.
		''' </summary>
		Private m_iPageNumber As Integer

		''' <summary>
		''' Object.Equals treats two Nothings as equal and one Nothing as unequal; otherwise it
		''' calls the Equals override below.
		''' </summary>
		Public Overloads Shared Operator =(ByVal o1 As OcrTemplateObject, ByVal o2 As OcrTemplateObject) As Boolean
			Return Object.Equals(o1, o2)
		End Operator

		Public Overloads Shared Operator <>(ByVal o1 As OcrTemplateObject, ByVal o2 As OcrTemplateObject) As Boolean
			Return Not o1 = o2
		End Operator

		''' <summary>
		''' Requires the exact same runtime type, so an OcrTemplateField and an OcrTemplateTable
		''' with the same name are never equal.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If (obj Is Nothing) Then
				Return False
			End If

			If (Me.GetType IsNot obj.GetType) Then
				Return False
			End If

			Dim otherObj As OcrTemplateObject = CType(obj, OcrTemplateObject)
			If (String.Compare(otherObj.Name, Me.Name, True) <> 0) Then
				Return False
			End If

			Return True
		End Function

		''' <summary>
		''' A Nothing name hashes to 0. Otherwise the hash ignores case in the same
		''' culture-sensitive way Equals compares, so equal objects always get equal hashes.
		''' </summary>
		Public Overrides Function GetHashCode() As Integer
			If (Me.Name Is Nothing) Then
				Return 0
			End If
			Return StringComparer.CurrentCultureIgnoreCase.GetHashCode(Me.Name)
		End Function

		''' <summary>
		''' Each value is read from a child element by name, so element order does not matter.
		''' Missing elements take the defaults shown. Any numeric element holding non-numeric text
		''' makes Int32.Parse throw.
		''' </summary>
		Overridable Sub Load(ByVal obTopNode As System.Xml.XmlNode)
			If (obTopNode Is Nothing) Then
				Throw New ArgumentException("Invalid region location node", "Field")
			End If

			' Name is assigned before the type check, so it is already set if the load later
			' throws.
			Me.Name = XmlUtil.GetNodeValue_String(obTopNode, "name", String.Empty)

			Dim iVal As Integer
			Dim valStr As String

			' Only the codes 1 to 4 are accepted. A missing type element gives 0, which reaches
			' Case Else and throws ApplicationException. CreateXmlNode writes the enum's
			' underlying number, so a saved object loads back only if those numbers lie in 1 to 4.
			iVal = XmlUtil.GetNodeValue_Int32(obTopNode, "type", 0)
			Select Case iVal
				Case 1
					FieldType = OcrFieldType.IndividualField
				Case 2
					FieldType = OcrFieldType.TableField
				Case 3
					FieldType = OcrFieldType.TableColumnField
				Case 4
					FieldType = OcrFieldType.ImageField
				Case Else
					Throw New ApplicationException("Invalid field type specified in document")
			End Select

			iVal = XmlUtil.GetNodeValue_Int32(obTopNode, "datatype", 0)
			Try
				Me.FieldDataType = CType(iVal, OcrFieldDataType)
			Catch ex As Exception
				Trace.WriteLine(ex.Message)
				Me.FieldDataType = OcrFieldDataType.Text
			End Try

			' Only the exact text "0" means the value must not be empty. A missing element or any
			' other text sets CanBeEmpty to True, which differs from the field's initial False.
			valStr = XmlUtil.GetNodeValue_String(obTopNode, "canbeempty", String.Empty)
			If (String.Compare(valStr, "0", True, System.Globalization.CultureInfo.InvariantCulture) = 0) Then
				Me.CanBeEmpty = False
			Else
				Me.CanBeEmpty = True
			End If

			' Only "1" turns this on. A missing element or any other text leaves it False.
			valStr = XmlUtil.GetNodeValue_String(obTopNode, "whiteondark", String.Empty)
			If (valStr <> String.Empty AndAlso _
					String.Compare(valStr, "1", True, System.Globalization.CultureInfo.InvariantCulture) = 0) Then
				Me.m_bWhiteTextOnDarkBKgrnd = True
			Else
				Me.m_bWhiteTextOnDarkBKgrnd = False
			End If

			' The number is cast without a range check, and a missing element gives 0.
			Me.FieldFloatingType = CType(XmlUtil.GetNodeValue_Int32(obTopNode, "floatingtype", 0), OcrFieldFloatingType)
			Me.FieldFloatingValue = XmlUtil.GetNodeValue_String(obTopNode, "floatingvalue", "")
			Me.FieldKeywords = XmlUtil.GetNodeValue_String(obTopNode, "keywords", "")
			Me.FieldKeywordsLine = CType(XmlUtil.GetNodeValue_Int32(obTopNode, "keywordsLine", 0), OcrDocumentKeywordLine)
			Me.FieldPageNumber = XmlUtil.GetNodeValue_Int32(obTopNode, "pagenumber", 0)
			' GetNodeValue_Bool treats only the integer 1 as True, matching the "1"/"0" written by
			' CreateXmlNode.
			Me.m_bKeyField = XmlUtil.GetNodeValue_Bool(obTopNode, "iskeyfield", False)
		End Sub

		Friend MustOverride Function CreateThisRootElement(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlElement

		''' <summary>
		''' Throws when no document is given. The root element itself comes from the subclass
		''' override.
		''' </summary>
		Overridable Function CreateXmlNode(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
			If (obDoc Is Nothing) Then
				Throw New ArgumentNullException("Document", "Source xml document is empty")
			End If

			Dim obRootNode As System.Xml.XmlElement = CreateThisRootElement(obDoc)
			Dim obNode As System.Xml.XmlElement = obDoc.CreateElement("name")
			obNode.InnerText = Me.Name
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("type")
			' The "d" format writes the enum as its underlying integer, which Load reads back with
			' GetNodeValue_Int32.
			obNode.InnerText = FieldType.ToString("d")
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("datatype")
			obNode.InnerText = FieldDataType.ToString("d")
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("canbeempty")
			' Booleans are written as "1" or "0", the forms Load recognises for canbeempty,
			' whiteondark and iskeyfield.
			obNode.InnerText = If(CanBeEmpty = True, "1", "0")
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("whiteondark")
			obNode.InnerText = If(WhiteTextOnDarkBackground = True, "1", "0")
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("floatingtype")
			obNode.InnerText = FieldFloatingType.ToString("d")
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("floatingvalue")
			obNode.InnerText = FieldFloatingValue
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("keywords")
			obNode.InnerText = FieldKeywords
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("keywordsLine")
			obNode.InnerText = FieldKeywordsLine.ToString("d")
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("pagenumber")
			obNode.InnerText = FieldPageNumber.ToString("d")
			obRootNode.AppendChild(obNode)

			obNode = obDoc.CreateElement("iskeyfield")
			obNode.InnerText = If(Me.m_bKeyField = True, "1", "0")
			obRootNode.AppendChild(obNode)

			Return obRootNode
		End Function

		Public Property Name() As String
			Get
				Return m_strName
			End Get
			Set(ByVal Value As String)
				m_strName = Value
			End Set
		End Property

		Public Property FieldType() As OcrFieldType
			Get
				Return m_FieldType
			End Get
			Set(ByVal Value As OcrFieldType)
				m_FieldType = Value
			End Set
		End Property

		Public Property FieldDataType() As OcrFieldDataType
			Get
				Return m_FieldDataType
			End Get
			Set(ByVal Value As OcrFieldDataType)
				m_FieldDataType = Value
			End Set
		End Property

		Public Property CanBeEmpty() As Boolean
			Get
				Return Me.m_bIsEmptyAllowed
			End Get
			Set(ByVal Value As Boolean)
				m_bIsEmptyAllowed = Value
			End Set
		End Property

		Public Property WhiteTextOnDarkBackground() As Boolean
			Get
				Return m_bWhiteTextOnDarkBKgrnd
			End Get
			Set(ByVal Value As Boolean)
				m_bWhiteTextOnDarkBKgrnd = Value
			End Set
		End Property

		Public Property FieldFloatingType() As OcrFieldFloatingType
			Get
				Return m_FieldFloatingType
			End Get
			Set(ByVal Value As OcrFieldFloatingType)
				m_FieldFloatingType = Value
			End Set
		End Property

		Public Property FieldFloatingValue() As String
			Get
				Return m_FieldFloatingValue
			End Get
			Set(ByVal Value As String)
				m_FieldFloatingValue = Value
			End Set
		End Property

		Public Property FieldPageNumber() As Integer
			Get
				Return m_iPageNumber
			End Get
			Set(ByVal Value As Integer)
				m_iPageNumber = Value
			End Set
		End Property

		Public Property FieldKeywords() As String
			Get
				Return m_FieldKeywords
			End Get
			Set(ByVal Value As String)
				m_FieldKeywords = Value
			End Set
		End Property

		Public Property FieldKeywordsLine() As OcrDocumentKeywordLine
			Get
				Return m_fldKeywordsLine
			End Get
			Set(ByVal Value As OcrDocumentKeywordLine)
				m_fldKeywordsLine = Value
			End Set
		End Property

		Public Property IsKeyField() As Boolean
			Get
				Return m_bKeyField
			End Get
			Set(ByVal Value As Boolean)
				m_bKeyField = Value
			End Set
		End Property

	End Class
End Namespace
