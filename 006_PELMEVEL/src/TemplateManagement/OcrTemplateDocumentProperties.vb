Option Explicit On
Option Strict On

Imports System.Xml
Imports PELMEVEL.Wrapper

Namespace TemplateManagement

    ''' <summary>
    ''' Marked Serializable, so binary serialization also needs every field type, including
    ''' OcrDocument, OcrGroup and the enum types, to be serializable.
    ''' </summary>
    <Serializable()> _
    Public Class OcrTemplateDocumentProperties

        ' Variables
        Private m_obDocument As OcrDocument
        Private m_obGroup As OcrGroup
        ''' <summary>
        ''' Both dates stay DateTime.MinValue until something sets them. CreateXmlNode treats
        ''' MinValue as "no date" and writes an empty created or lastmodified element for it.
        ''' </summary>
        Private m_CreatedOn As DateTime
        Private m_LastModifiedOn As DateTime
        ''' <summary>
        ''' Neither Load nor CreateXmlNode reads or writes this count, so it does not survive a save
        ''' and reload. After Load it still holds whatever the instance had before, which is 0 for a
        ''' new instance.
        ''' </summary>
        Private m_iTotalRegions As Integer
        Private m_strSourceImageFolder As String
        Private m_strDestImageFolder As String
        Private m_DocumentQualityType As Defines.OcrDocumentQualityType
        Private m_DocumentScanType As Defines.OcrDocumentScanType
        Private m_Language As Defines.DocumentLanguage
        Private m_Country As DocumentCountry
        Private m_DocumentTotalsFirstPage As OcrDocumentTotalFirstPageType
        Private m_iDocumentType As Integer
        ''' <summary>
        ''' Opaque text, stored verbatim in the docrefpoints element and never parsed by this class.
        ''' </summary>
        Private m_sRefPoints As String
        ''' <summary>
        ''' Starts at 1, the same value Load falls back to for a missing templatetype element.
        ''' </summary>
        Private m_iTemplateType As Integer = 1
        ''' <summary>
        ''' Despite its prefix this field is a String. It holds the docrefwords element text
        ''' unchanged.
        ''' </summary>
        Private m_iReferenceWords As String
        Private m_iImageHeight As Integer
        Private m_iImageWidth As Integer
        Private m_iPageNumber As Integer

        ''' <summary>
        ''' Both keyword lists are persisted as whole strings, under dockeyword and docnotkeyword
        ''' respectively. This class never splits them into separate keywords.
        ''' </summary>
        Private m_strSelectKeywords As String
        Private m_strNotSelectKeywords As String

        ''' <summary>
        ''' Defaults for a new template; Load overwrites every one of these from XML.
        ''' </summary>
        Public Sub New()
            ' These two fields are assigned only here. The read-only Group and Document properties
            ' therefore return the same two instances for the life of the object, and Load fills
            ' them in place.
            m_obDocument = New OcrDocument
            m_obGroup = New OcrGroup

            ' Matches Load's fallback of English, so a new template and one loaded without a
            ' language element agree.
            Language = Defines.DocumentLanguage.English
            Country = DocumentCountry.Belgium

            ' Load's fallback for a missing docscantype or docqualitytype element is the numeric
            ' value 0. Unless Scanning1bit and Good are the 0 members of their enums, a reloaded
            ' template without those elements differs from these constructor defaults.
            DocumentScanType = Defines.OcrDocumentScanType.Scanning1bit

            DocumentQualityType = Defines.OcrDocumentQualityType.[Good]

            DocumentTotalsFirstPage = OcrDocumentTotalFirstPageType.No
        End Sub

        ' Properties
        Public Property DocumentQualityType() As Defines.OcrDocumentQualityType
            Get
                Return Me.m_DocumentQualityType
            End Get
            Set(ByVal Value As Defines.OcrDocumentQualityType)
                Me.m_DocumentQualityType = Value
            End Set
        End Property

        Public Property DocumentScanType() As Defines.OcrDocumentScanType
            Get
                Return Me.m_DocumentScanType
            End Get
            Set(ByVal Value As Defines.OcrDocumentScanType)
                Me.m_DocumentScanType = Value
            End Set
        End Property

        ''' <summary>
        ''' Persisted as its underlying number in the doctotaltype element, like the other enum
        ''' properties.
        ''' </summary>
        Public Property DocumentTotalsFirstPage() As OcrDocumentTotalFirstPageType
            Get
                Return Me.m_DocumentTotalsFirstPage
            End Get
            Set(ByVal Value As OcrDocumentTotalFirstPageType)
                Me.m_DocumentTotalsFirstPage = Value
            End Set
        End Property

        ''' <summary>
        ''' Read-only: Load changes the name and id of this same OcrGroup object, so callers holding
        ''' the reference see the loaded values.
        ''' </summary>
        Public ReadOnly Property Group() As OcrGroup
            Get
                Return Me.m_obGroup
            End Get
        End Property

        ' Document object
        Public ReadOnly Property Document() As OcrDocument
            Get
                Return Me.m_obDocument
            End Get
        End Property

        ' Created date
        Public Property CreateDate() As DateTime
            Get
                ' Load assigns this only when the created element has non-empty text. Reusing an
                ' instance for a second Load therefore keeps the earlier date when the new node
                ' lacks one.
                Return Me.m_CreatedOn
            End Get
            Set(ByVal Value As DateTime)
                Me.m_CreatedOn = Value
            End Set
        End Property

        ' Last modified date
        Public Property LastModifiedDate() As DateTime
            Get
                Return Me.m_LastModifiedOn
            End Get
            Set(ByVal Value As DateTime)
                Me.m_LastModifiedOn = Value
            End Set
        End Property

        ' Total Regions
        Public Property TotalRegions() As Integer
            Get
                Return Me.m_iTotalRegions
            End Get
            Set(ByVal Value As Integer)
                Me.m_iTotalRegions = Value
            End Set
        End Property

        ' Source image folder
        Public Property SourceImageFolder() As String
            Get
                Return Me.m_strSourceImageFolder
            End Get
            Set(ByVal Value As String)
                Me.m_strSourceImageFolder = Value
            End Set
        End Property

        ' Destination image folder
        Public Property TargetImageFolder() As String
            Get
                Return Me.m_strDestImageFolder
            End Get
            Set(ByVal Value As String)
                Me.m_strDestImageFolder = Value
            End Set
        End Property

        ' Language
        Public Property Language() As Defines.DocumentLanguage
            Get
                Return Me.m_Language
            End Get
            Set(ByVal Value As Defines.DocumentLanguage)
                Me.m_Language = Value
            End Set
        End Property

        ' Country
        Public Property Country() As DocumentCountry
            Get
                Return Me.m_Country
            End Get
            Set(ByVal Value As DocumentCountry)
                Me.m_Country = Value
            End Set
        End Property

        ' DocumentType
        Public Property DocumentType() As Integer
            Get
                Return Me.m_iDocumentType
            End Get
            Set(ByVal Value As Integer)
                ' A plain Integer, not an enum. Load falls back to 1 for a missing doctype
                ' element, and CreateXmlNode writes it in decimal.
                Me.m_iDocumentType = Value
            End Set
        End Property

        ' ReferencePoints
        Public Property ReferencePoints() As String
            Get
                Return Me.m_sRefPoints
            End Get
            Set(ByVal Value As String)
                Me.m_sRefPoints = Value
            End Set
        End Property

        Public Property TemplateType() As Integer
            Get
                Return Me.m_iTemplateType
            End Get
            Set(ByVal Value As Integer)
                Me.m_iTemplateType = Value
            End Set
        End Property
        ' ReferenceWord
        Public Property ReferenceWords() As String
            Get
                Return Me.m_iReferenceWords
            End Get
            Set(ByVal Value As String)
                Me.m_iReferenceWords = Value
            End Set
        End Property

        ' PageNumber
        Public Property PageNumber() As Integer
            Get
                Return Me.m_iPageNumber
            End Get
            Set(ByVal Value As Integer)
                Me.m_iPageNumber = Value
            End Set
        End Property

        ''' <summary>
        ''' No range is enforced on either image dimension. Zero or negative values are stored and
        ''' written exactly as given.
        ''' </summary>
        Public Property ImageHeight() As Integer
            Get
                Return Me.m_iImageHeight
            End Get
            Set(ByVal Value As Integer)
                Me.m_iImageHeight = Value
            End Set
        End Property

        Public Property ImageWidth() As Integer
            Get
                Return Me.m_iImageWidth
            End Get
            Set(ByVal Value As Integer)
                Me.m_iImageWidth = Value
            End Set
        End Property


        Public Property SelectKeywords() As String
            Get
                Return Me.m_strSelectKeywords
            End Get
            Set(ByVal Value As String)
                Me.m_strSelectKeywords = Value
            End Set
        End Property

        Public Property NotSelectKeywords() As String
            Get
                Return Me.m_strNotSelectKeywords
            End Get
            Set(ByVal Value As String)
                Me.m_strNotSelectKeywords = Value
            End Set
        End Property


        ' Methods
        ' Load the properties from the XML node
        Public Sub Load(ByVal obPropertiesNode As XmlNode)
            ' Checked before any property is touched, so a null node leaves the current values
            ' unchanged. The exception is ArgumentException, not ArgumentNullException.
            If obPropertiesNode Is Nothing Then
                Throw New ArgumentException("Invalid property node", "XmlNode")
            End If
            ' Load values
            Me.Group.Name = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "groupname", String.Empty)
            ' Each read supplies its own fallback for an absent element. Text values fall back to
            ' an empty string, while the numeric ones below fall back to 0 or 1, so a nearly empty
            ' node yields a mix of those.
            Me.Group.Id = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "groupid", String.Empty)
            ' The document name and id are written onto the existing Document object, just as the
            ' group values go onto the existing Group.
            Me.Document.Name = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "docname", String.Empty)
            Me.Document.Id = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "docid", String.Empty)
            ' Folder paths are taken as plain text, with no check that they exist or are well
            ' formed.
            Me.SourceImageFolder = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "srcimagefolder", String.Empty)
            Me.TargetImageFolder = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "targetimagefolder", String.Empty)

            ' Enums are stored as their numeric value, so they are read as Int32 and cast back.
            ' Changing an enum member's number changes the meaning of saved templates.
            Me.Language = CType(xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "language", Defines.DocumentLanguage.English), Defines.DocumentLanguage)
            ' The constructor sets Belgium, but this fallback is Netherlands. A template saved
            ' without a country element therefore does not reload with the constructor's default.
            Me.Country = CType(xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "country", DocumentCountry.Netherlands), DocumentCountry)

            ' doctype and templatetype fall back to 1, while pagenumber and the image sizes below
            ' fall back to 0.
            Me.DocumentType = xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "doctype", 1)
            Me.ReferencePoints = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "docrefpoints", "")

            Me.ReferenceWords = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "docrefwords", "")

            Me.TemplateType = xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "templatetype", 1)

            Me.PageNumber = xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "pagenumber", 0)

            Me.ImageHeight = xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "imageheight", 0)
            Me.ImageWidth = xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "imagewidth", 0)

            ' CType from Integer to an enum does not check the value. A stored number with no
            ' matching member is kept as that raw number rather than causing an error.
            Me.DocumentQualityType = CType(xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "docqualitytype", 0), Defines.OcrDocumentQualityType)
            Me.DocumentScanType = CType(xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "docscantype", 0), Defines.OcrDocumentScanType)

            ' A template with no doctotaltype element gets the enum value 0.
            Me.DocumentTotalsFirstPage = CType(xml.XmlUtil.GetNodeValue_Int32(obPropertiesNode, "doctotaltype", 0), OcrDocumentTotalFirstPageType)

            Me.SelectKeywords = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "dockeyword", String.Empty)
            Me.NotSelectKeywords = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "docnotkeyword", String.Empty)

            ' An absent or empty created element leaves CreateDate unchanged. For a fresh instance
            ' that is DateTime.MinValue, the same value CreateXmlNode writes as an empty element,
            ' so an unset date comes back unset.
            Dim strCreated As String = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "created", String.Empty)
            If Not String.IsNullOrEmpty(strCreated) Then
                ' XmlConvert.ToDateTime throws a FormatException on text it cannot parse. By then
                ' every earlier property has already been replaced, so a bad date leaves the
                ' instance partly loaded. RoundtripKind restores the DateTimeKind that was
                ' written: text ending in Z comes back as Utc, text with an offset as Local, and
                ' text with neither as Unspecified.
                Me.CreateDate = XmlConvert.ToDateTime(strCreated, XmlDateTimeSerializationMode.RoundtripKind)
            End If
            ' Same rule as created: an empty or missing lastmodified element keeps the current
            ' LastModifiedDate.
            Dim strLastModified As String = xml.XmlUtil.GetNodeValue_String(obPropertiesNode, "lastmodified", String.Empty)
            If Not String.IsNullOrEmpty(strLastModified) Then
                Me.LastModifiedDate = XmlConvert.ToDateTime(strLastModified, XmlDateTimeSerializationMode.RoundtripKind)
            End If
        End Sub


        ''' <summary>
        ''' The element is created in obDoc but not attached to it; the caller must append it where
        ''' it belongs.
        ''' </summary>
        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            ' Create element
            Dim obRoot As XmlElement = obDoc.CreateElement("documentproperties")

            ' obDoc must not be Nothing, since CreateElement is called on it. One variable is
            ' reused for every child; each CreateElement returns a fresh element, so children
            ' already appended are unaffected by the reassignment.
            Dim obNode As XmlElement = Nothing

            obNode = obDoc.CreateElement("groupname")
            obNode.InnerText = Me.Group.Name
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("groupid")
            obNode.InnerText = Me.Group.Id
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("docname")
            ' Name and Id come from the shared Document object, so any change a caller made to it
            ' through the Document property is what gets saved.
            obNode.InnerText = Me.Document.Name
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("docid")
            obNode.InnerText = Me.Document.Id
            obRoot.AppendChild(obNode)

            ' The "d" format writes an enum's underlying number, not its member name; a member
            ' with value 2 is written as "2". This is the form Load reads back with
            ' GetNodeValue_Int32.
            obNode = obDoc.CreateElement("language")
            obNode.InnerText = Me.Language.ToString("d")
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("country")
            obNode.InnerText = Me.Country.ToString("d")
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("doctype")
            ' DocumentType is an Integer, so "d" just gives its decimal form. For example, 3
            ' becomes "3", and a negative value keeps its minus sign.
            obNode.InnerText = Me.DocumentType.ToString("d")
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("docrefpoints")
            ' Setting InnerText stores the string as a text node, and XML output escapes
            ' characters such as < and &. The reference strings therefore need not be XML-safe
            ' themselves.
            obNode.InnerText = Me.ReferencePoints
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("docrefwords")
            obNode.InnerText = Me.ReferenceWords
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("templatetype")
            ' Integers are written as plain decimal text, the same as "d" gives for Integer.
            obNode.InnerText = Me.TemplateType.ToString()
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("pagenumber")
            ' PageNumber is written without a format string, which for Integer yields the same
            ' decimal text as "d".
            obNode.InnerText = Me.PageNumber.ToString()
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("imageheight")
            obNode.InnerText = Me.ImageHeight.ToString("d")
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("imagewidth")
            obNode.InnerText = Me.ImageWidth.ToString("d")
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("docqualitytype")
            ' Quality, scan and total-type enums use the same numeric form as language and
            ' country, so Load's Int32 reads accept them back.
            obNode.InnerText = Me.DocumentQualityType.ToString("d")
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("docscantype")
            obNode.InnerText = Me.DocumentScanType.ToString("d")
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("doctotaltype")
            obNode.InnerText = Me.DocumentTotalsFirstPage.ToString("d")
            obRoot.AppendChild(obNode)

            ' The elements may be written in any order, because Load finds each value by element
            ' name.
            obNode = obDoc.CreateElement("srcimagefolder")
            ' Folder paths are copied as text with no normalisation, and Load returns exactly the
            ' same strings.
            obNode.InnerText = Me.SourceImageFolder
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("targetimagefolder")
            obNode.InnerText = Me.TargetImageFolder
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("dockeyword")
            ' Keyword strings are written whole. Load reads them back into SelectKeywords and
            ' NotSelectKeywords without any splitting.
            obNode.InnerText = Me.SelectKeywords
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("docnotkeyword")
            obNode.InnerText = Me.NotSelectKeywords
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("created")
            ' DateTime.MinValue stands for an unset date. In that case the element is still
            ' appended, but with no text, so the output always contains both date elements. Any
            ' other date is written with RoundtripKind, keeping its DateTimeKind marker for Load.
            If Me.CreateDate <> DateTime.MinValue Then obNode.InnerText = XmlConvert.ToString(Me.CreateDate, XmlDateTimeSerializationMode.RoundtripKind)
            obRoot.AppendChild(obNode)

            obNode = obDoc.CreateElement("lastmodified")
            If Me.LastModifiedDate <> DateTime.MinValue Then obNode.InnerText = XmlConvert.ToString(Me.LastModifiedDate, XmlDateTimeSerializationMode.RoundtripKind)
            obRoot.AppendChild(obNode)


            ' The returned element belongs to obDoc, so it can be appended only under nodes of
            ' that document. Placing it in another XmlDocument requires ImportNode first, because
            ' AppendChild rejects a node owned by a different document.
            Return obRoot
        End Function


    End Class

End Namespace
