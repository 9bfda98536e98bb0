' Holds the document-level settings of an OCR template and converts them to and from a
' documentproperties XML element. CreateXmlNode writes one child element per setting. Load reads
' the same element names back through XmlUtil helpers with a default for each, so both methods
' must keep matching names for a value to round-trip. Group and Document are owned sub-objects
' created with the instance, and their names and ids are read and written in place. Dates are
' stored as round-trip XML strings, and an unset date is stored as an empty element.
Imports System.Xml

Namespace WebScan.TemplateManagement

    <Serializable()> _
    Public Class OcrTemplateDocumentProperties

        ''' <summary>
        ''' Created eagerly and exposed only through read-only properties, so Load fills these
        ''' existing objects rather than replacing them, and callers never see Nothing here.
        ''' </summary>
        Private m_Document As OcrDocument = New OcrDocument
        Private m_Group As OcrGroup = New OcrGroup

        ''' <summary>
        ''' DateTime.MinValue, the default, marks a date as unset: CreateXmlNode then writes an
        ''' empty element, and Load leaves the value untouched when the text is empty.
        ''' </summary>
        Private m_createDate As DateTime
        Private m_modifyDate As DateTime

        ''' <summary>
        ''' Neither written by CreateXmlNode nor read by Load, so its value is not carried through
        ''' the XML form.
        ''' </summary>
        Private m_totalRegions As Integer
        Private m_sourceImageFolder As String
        Private m_targetImageFolder As String

        ''' <summary>
        ''' These initial values hold only until Load runs; Load then assigns every property using
        ''' its own fallbacks, such as Netherlands for country.
        ''' </summary>
        Private m_language As DocumentLanguage = DocumentLanguage.ENGLISH
        Private m_country As DocumentCountry = DocumentCountry.Belgium
        Private m_DocumentQualityType As OcrDocumentQualityType = OcrDocumentQualityType.Normal
        Private m_DocumentTotalsFirstPage As OcrDocumentTotalFirstPageType = OcrDocumentTotalFirstPageType.No

        'v2.2 new fields
        Private m_docType As Integer
        ''' <summary>
        ''' Matches the fallback of 1 that Load passes for templatetype.
        ''' </summary>
        Private m_templateType As Integer = 1
        Private m_refPoints As String

        'v2.2 new fields
        Private m_pageNumber As Integer
        ''' <summary>
        ''' Image size and page number default to 0 both here and in Load.
        ''' </summary>
        Private m_imageHeight As Integer
        Private m_imageWidth As Integer

        ''' <summary>
        ''' The keyword strings are carried as plain text; nothing here splits or checks them.
        ''' </summary>
        Private m_selectKeywords As String
        Private m_notselectKeywords As String

        Public Property DocumentQualityType() As OcrDocumentQualityType
            Get
                Return m_DocumentQualityType
            End Get
            Set(ByVal Value As OcrDocumentQualityType)
                m_DocumentQualityType = Value
            End Set
        End Property

        Public Property DocumentTotalsFirstPage() As OcrDocumentTotalFirstPageType
            Get
                Return m_DocumentTotalsFirstPage
            End Get
            Set(ByVal Value As OcrDocumentTotalFirstPageType)
                m_DocumentTotalsFirstPage = Value
            End Set
        End Property

        ''' <summary>
        ''' Read-only reference: callers change the group's Name and Id on this instance, and
        ''' CreateXmlNode then serializes those values.
        ''' </summary>
        Public ReadOnly Property Group() As OcrGroup
            Get
                Return m_Group
            End Get
        End Property

        Public ReadOnly Property Document() As OcrDocument
            Get
                Return m_Document
            End Get
        End Property

        Public Property CreateDate() As DateTime
            Get
                Return m_createDate
            End Get
            Set(ByVal Value As DateTime)
                m_createDate = Value
            End Set
        End Property

        Public Property LastModifiedDate() As DateTime
            Get
                Return m_modifyDate
            End Get
            Set(ByVal Value As DateTime)
                m_modifyDate = Value
            End Set
        End Property

        Public Property TotalRegions() As Integer
            Get
                Return m_totalRegions
            End Get
            Set(ByVal Value As Integer)
                m_totalRegions = Value
            End Set
        End Property

        Public Property SourceImageFolder() As String
            Get
                Return m_sourceImageFolder
            End Get
            Set(ByVal Value As String)
                m_sourceImageFolder = Value
            End Set
        End Property

        Public Property TargetImageFolder() As String
            Get
                Return m_targetImageFolder
            End Get
            Set(ByVal Value As String)
                m_targetImageFolder = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored and serialized by numeric value, so GERMAN is written as 4.
        ''' </summary>
        Public Property Language() As DocumentLanguage
            Get
                Return m_language
            End Get
            Set(ByVal Value As DocumentLanguage)
                m_language = Value
            End Set
        End Property

        Public Property Country() As DocumentCountry
            Get
                Return m_country
            End Get
            Set(ByVal Value As DocumentCountry)
                m_country = Value
            End Set
        End Property

        ''' <summary>
        ''' Plain integer; Load passes 1 as its default for doctype.
        ''' </summary>
        Public Property DocumentType() As Integer
            Get
                Return m_docType
            End Get
            Set(ByVal Value As Integer)
                m_docType = Value
            End Set
        End Property

        'v2.2 new
        Public Property ReferencePoints() As String
            Get
                Return m_refPoints
            End Get
            Set(ByVal Value As String)
                m_refPoints = Value
            End Set
        End Property

        Public Property TemplateType() As Integer
            Get
                Return m_templateType
            End Get
            Set(ByVal Value As Integer)
                m_templateType = Value
            End Set
        End Property

        'v2.2 new
        Public Property PageNumber() As Integer
            Get
                Return m_pageNumber
            End Get
            Set(ByVal Value As Integer)
                m_pageNumber = Value
            End Set
        End Property

        Public Property ImageHeight() As Integer
            Get
                Return m_imageHeight
            End Get
            Set(ByVal Value As Integer)
                m_imageHeight = Value
            End Set
        End Property

        Public Property ImageWidth() As Integer
            Get
                Return m_imageWidth
            End Get
            Set(ByVal Value As Integer)
                m_imageWidth = Value
            End Set
        End Property

        Public Property SelectKeywords() As String
            Get
                Return m_selectKeywords
            End Get
            Set(ByVal Value As String)
                m_selectKeywords = Value
            End Set
        End Property

        Public Property NotSelectKeywords() As String
            Get
                Return m_notselectKeywords
            End Get
            Set(ByVal Value As String)
                m_notselectKeywords = Value
            End Set
        End Property

        ''' <summary>
        ''' Precondition: obPropertiesNode must not be Nothing, or ArgumentException is thrown
        ''' before any property changes. Each value is fetched by element name with an explicit
        ''' default passed to XmlUtil.
        ''' </summary>
        Public Sub Load(ByVal obPropertiesNode As XmlNode)

            If (obPropertiesNode Is Nothing) Then
                Throw New ArgumentException("Invalid property node", "XmlNode")
            End If

            ' Writes into the existing Group and Document objects, because their properties are
            ' read-only references.
            Group.Name = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "groupname", String.Empty)
            Group.Id = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "groupid", String.Empty)
            Document.Name = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "docname", String.Empty)
            Document.Id = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "docid", String.Empty)
            SourceImageFolder = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "srcimagefolder", String.Empty)
            TargetImageFolder = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "targetimagefolder", String.Empty)
            ' The Int32 results are assigned straight to the enum properties, so any integer is
            ' accepted, even one with no named member, such as 3 for Language.
            Language = Xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "language", DocumentLanguage.ENGLISH)
            Country = Xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "country", DocumentCountry.Netherlands)
            DocumentType = Xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "doctype", 1)
            ReferencePoints = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "docrefpoints", "")
            TemplateType = Xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "templatetype", 1)
            PageNumber = Xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "pagenumber", 0)
            ImageHeight = Xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "imageheight", 0)
            ImageWidth = Xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "imagewidth", 0)
            ' A fallback of 0 maps to Normal quality and to No for first-page totals.
            DocumentQualityType = Xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "docqualitytype", 0)
            DocumentTotalsFirstPage = Xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "doctotaltype", 0)

            SelectKeywords = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "dockeyword", String.Empty)
            NotSelectKeywords = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "docnotkeyword", String.Empty)

            ' Dates are parsed only when text is present, so an empty created or lastmodified
            ' element leaves the current value unchanged. Malformed text makes XmlConvert throw
            ' FormatException part-way through, after all the other properties have already been
            ' set.
            Dim dateText As String = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "created", String.Empty)
            ' RoundtripKind keeps the DateTimeKind: a trailing Z yields a UTC value, an offset
            ' yields local time, and no suffix yields Unspecified.
            If dateText <> String.Empty Then CreateDate = XmlConvert.ToDateTime(dateText, XmlDateTimeSerializationMode.RoundtripKind)
            dateText = Xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "lastmodified", String.Empty)
            If dateText <> String.Empty Then LastModifiedDate = XmlConvert.ToDateTime(dateText, XmlDateTimeSerializationMode.RoundtripKind)
        End Sub

        ' Methods    
        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode

            ' Builds a detached documentproperties element owned by obDoc; the caller must append
            ' the returned node to place it in the document. The element order here differs from
            ' the order in which Load reads values, which works because Load looks each value up
            ' by element name.
            Dim dt As XmlElement = obDoc.CreateElement("documentproperties")

            'group name
            Dim propNode As XmlElement = obDoc.CreateElement("groupname")
            propNode.InnerText = Group.Name
            dt.AppendChild(propNode)

            'group id
            propNode = obDoc.CreateElement("groupid")
            propNode.InnerText = Group.Id
            dt.AppendChild(propNode)

            'document name
            propNode = obDoc.CreateElement("docname")
            propNode.InnerText = Document.Name
            dt.AppendChild(propNode)

            'document id
            propNode = obDoc.CreateElement("docid")
            propNode.InnerText = Document.Id
            dt.AppendChild(propNode)

            'language
            propNode = obDoc.CreateElement("language")
            ' Format "d" writes the enum's numeric value, e.g. USENGLISH becomes 1024, which is
            ' what Load's Int32 read expects.
            propNode.InnerText = Language.ToString("d")
            dt.AppendChild(propNode)

            'country
            propNode = obDoc.CreateElement("country")
            propNode.InnerText = Country.ToString("d")
            dt.AppendChild(propNode)

            'document type
            propNode = obDoc.CreateElement("doctype")
            ' On an Integer, "d" gives plain decimal, the same as the ToString() used for
            ' templatetype and pagenumber.
            propNode.InnerText = DocumentType.ToString("d")
            dt.AppendChild(propNode)

            'template reference point
            propNode = obDoc.CreateElement("docrefpoints")
            propNode.InnerText = ReferencePoints
            dt.AppendChild(propNode)

            'template type
            propNode = obDoc.CreateElement("templatetype")
            propNode.InnerText = TemplateType.ToString()
            dt.AppendChild(propNode)

            'page number
            propNode = obDoc.CreateElement("pagenumber")
            propNode.InnerText = PageNumber.ToString()
            dt.AppendChild(propNode)

            'imageheight
            propNode = obDoc.CreateElement("imageheight")
            propNode.InnerText = ImageHeight.ToString("d")
            dt.AppendChild(propNode)

            'imagewidth
            propNode = obDoc.CreateElement("imagewidth")
            propNode.InnerText = ImageWidth.ToString("d")
            dt.AppendChild(propNode)

            'document quality type
            propNode = obDoc.CreateElement("docqualitytype")
            propNode.InnerText = DocumentQualityType.ToString("d")
            dt.AppendChild(propNode)

            'document total type
            propNode = obDoc.CreateElement("doctotaltype")
            propNode.InnerText = DocumentTotalsFirstPage.ToString("d")
            dt.AppendChild(propNode)

            'sourceimagefolder
            propNode = obDoc.CreateElement("srcimagefolder")
            propNode.InnerText = SourceImageFolder
            dt.AppendChild(propNode)

            'targetimagefolder
            propNode = obDoc.CreateElement("targetimagefolder")
            propNode.InnerText = TargetImageFolder
            dt.AppendChild(propNode)

            'Keyword
            propNode = obDoc.CreateElement("dockeyword")
            propNode.InnerText = SelectKeywords
            dt.AppendChild(propNode)

            'Not Keyword
            propNode = obDoc.CreateElement("docnotkeyword")
            propNode.InnerText = NotSelectKeywords
            dt.AppendChild(propNode)

            ' This element is always appended; MinValue marks an unset date and leaves the element
            ' empty, which Load skips.
            propNode = obDoc.CreateElement("created")
            ' RoundtripKind output keeps the Kind, so a UTC value ends with Z and Load restores it
            ' as UTC.
            If CreateDate <> DateTime.MinValue Then propNode.InnerText = XmlConvert.ToString(CreateDate, XmlDateTimeSerializationMode.RoundtripKind)
            dt.AppendChild(propNode)

            propNode = obDoc.CreateElement("lastmodified")
            If LastModifiedDate <> DateTime.MinValue Then propNode.InnerText = XmlConvert.ToString(LastModifiedDate, XmlDateTimeSerializationMode.RoundtripKind)
            dt.AppendChild(propNode)

            ' Holds 20 child elements, matching the 20 names that Load looks up.
            Return dt
        End Function

    End Class
End Namespace
