' Models template-management data as groups of documents and maps both types to and from XML
' elements. OcrDocument reads and writes the name, id, image and templatefile child elements of a
' document node. OcrGroup does the same for name, id and dossier, then hands the group node to its
' document collection, which loads or builds the document entries. Documents are equal by
' case-insensitive name and group name, groups by name alone, and AddDocument and UpdateDocument
' look documents up by name, so names act as keys within a group.
Imports PELMEVEL.InvoiceLib

Namespace TemplateManagement

#Region "Ocr Document Class"

    ''' <summary>
    ''' Id starts as an empty string while the other strings start as Nothing, which matters when
    ''' CreateXmlNode calls ToString on Name and Id.
    ''' </summary>
    Public Class OcrDocument
        Private m_strName As String
        Private m_strId As String = ""
        Private m_strImageFilePath As String
        Private m_strTemplateFile As String
        Private m_strGroupName As String

#Region " Properties "

        Public Property Name() As String
            Get
                Return m_strName
            End Get
            Set(ByVal Value As String)
                m_strName = Value
            End Set
        End Property

        Public Property Id() As String
            Get
                Return m_strId
            End Get
            Set(ByVal Value As String)
                m_strId = Value
            End Set
        End Property

        Public Property DocumentImagePath() As String
            Get
                Return m_strImageFilePath
            End Get
            Set(ByVal Value As String)
                m_strImageFilePath = Value
            End Set
        End Property

        Public Property TemplateFilePath() As String
            Get
                Return m_strTemplateFile
            End Get
            Set(ByVal Value As String)
                m_strTemplateFile = Value
            End Set
        End Property

        Public Property GroupName() As String
            Get
                Return m_strGroupName
            End Get
            Set(ByVal Value As String)
                m_strGroupName = Value
            End Set
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Object.Equals returns True for two Nothing references or the same instance, False when
        ''' only one side is Nothing, and otherwise calls Equals below, so this operator never
        ''' throws on Nothing.
        ''' </summary>
        Public Shared Operator =(ByVal o1 As OcrDocument, ByVal o2 As OcrDocument) As Boolean
            Return Object.Equals(o1, o2)
        End Operator

        Public Shared Operator <>(ByVal o1 As OcrDocument, ByVal o2 As OcrDocument) As Boolean
            Return Not (o1 = o2)
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            ' Requires an exact type match, so an instance of a derived class never equals a plain
            ' OcrDocument.
            If Not Me.GetType Is obj.GetType Then Return False

            Dim rv As OcrDocument = CType(obj, OcrDocument)

            ' Only Name and GroupName decide equality, compared ignoring case under the current
            ' culture; Id and both paths are ignored. Example: "Inv1" in "GroupA" equals "INV1" in
            ' "groupa" even when their image paths differ.
            If Not String.Compare(rv.Name, Name, True) = 0 OrElse _
                Not String.Compare(rv.GroupName, GroupName, True) = 0 Then
                Return False
            End If

            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            Dim iHash As Integer = 0
            ' Uses the same culture-aware, case-insensitive comparison as Equals so equal
            ' documents hash alike; a Nothing Name or GroupName contributes 0 to the XOR.
            If Not Name Is Nothing Then iHash = StringComparer.CurrentCultureIgnoreCase.GetHashCode(Name)
            If Not GroupName Is Nothing Then iHash = iHash Xor StringComparer.CurrentCultureIgnoreCase.GetHashCode(GroupName)
            Return iHash
        End Function

        Public Sub Load(ByVal obNode As System.Xml.XmlNode)

            ' Each helper returns an empty string when its child element is absent, so none of
            ' these four properties is Nothing after Load; GroupName is not read from the node and
            ' keeps its earlier value.
            Name = GetName(obNode)

            Id = GetId(obNode)

            DocumentImagePath = GetImagePath(obNode)

            TemplateFilePath = GetTemplateFilePath(obNode)
        End Sub

        ''' <summary>
        ''' Writes the same element names the Get helpers read, so Load on the result restores Name,
        ''' Id and both paths, with a Nothing path coming back as an empty string; GroupName is not
        ''' written.
        ''' </summary>
        Public Function CreateXmlNode(ByVal obXmlDoc As System.Xml.XmlDocument) As System.Xml.XmlNode

            Dim obResult As System.Xml.XmlElement
            obResult = obXmlDoc.CreateElement("document")

            Dim obElement As System.Xml.XmlElement
            obElement = obXmlDoc.CreateElement("name")
            ' Name.ToString throws when Name is Nothing, so a document needs a name before it can
            ' be written; the same holds for Id if it was set to Nothing.
            obElement.InnerText = Me.Name.ToString
            obResult.AppendChild(obElement)

            obElement = obXmlDoc.CreateElement("id")
            obElement.InnerText = Me.Id.ToString
            obResult.AppendChild(obElement)

            obElement = obXmlDoc.CreateElement("image")
            ' The image and templatefile elements are always appended and are left empty when
            ' their path is Nothing.
            If Not DocumentImagePath Is Nothing Then obElement.InnerText = DocumentImagePath
            obResult.AppendChild(obElement)

            obElement = obXmlDoc.CreateElement("templatefile")
            If Not TemplateFilePath Is Nothing Then obElement.InnerText = TemplateFilePath
            obResult.AppendChild(obElement)

            Return obResult
        End Function

        Friend Function GetName(ByVal obNode As System.Xml.XmlNode) As String

            Dim sDocumentName As String = "name"
            Dim obNameNode As System.Xml.XmlNode

            ' SelectSingleNode with a bare element name matches only a direct child of obNode.
            obNameNode = obNode.SelectSingleNode(sDocumentName)
            If Not obNameNode Is Nothing Then
                Return obNameNode.InnerText
            End If
            Return String.Empty

        End Function

        Friend Function GetId(ByVal obNode As System.Xml.XmlNode) As String

            Dim sDocumentId As String = "id"
            Dim obIdNode As System.Xml.XmlNode

            obIdNode = obNode.SelectSingleNode(sDocumentId)
            If Not obIdNode Is Nothing Then
                Return obIdNode.InnerText
            End If
            Return String.Empty

        End Function

        Friend Function GetImagePath(ByVal obNode As System.Xml.XmlNode) As String

            Dim sDocumentImageFile As String = "image"
            Dim obIdNode As System.Xml.XmlNode

            obIdNode = obNode.SelectSingleNode(sDocumentImageFile)
            If Not obIdNode Is Nothing Then
                Return obIdNode.InnerText
            End If
            Return String.Empty

        End Function

        Friend Function GetTemplateFilePath(ByVal obNode As System.Xml.XmlNode) As String

            Dim sTemplateFile As String = "templatefile"
            Dim obIdNode As System.Xml.XmlNode

            obIdNode = obNode.SelectSingleNode(sTemplateFile)
            If Not obIdNode Is Nothing Then
                Return obIdNode.InnerText
            End If
            Return String.Empty

        End Function

        ''' <summary>
        ''' Updates only an existing image child; when the node has none, nothing is created or
        ''' changed.
        ''' </summary>
        Friend Sub SetImagePath(ByVal obNode As System.Xml.XmlNode)

            Dim sDocumentImageFile As String = "image"
            Dim obIdNode As System.Xml.XmlNode

            obIdNode = obNode.SelectSingleNode(sDocumentImageFile)
            If Not obIdNode Is Nothing Then
                obIdNode.InnerText = DocumentImagePath
            End If
        End Sub

        ''' <summary>
        ''' Like SetImagePath, this changes only an existing templatefile child and never adds one.
        ''' </summary>
        Friend Sub SetTemplateFilePath(ByVal obNode As System.Xml.XmlNode)

            Dim sTemplateFile As String = "templatefile"
            Dim obIdNode As System.Xml.XmlNode

            obIdNode = obNode.SelectSingleNode(sTemplateFile)
            If Not obIdNode Is Nothing Then
                obIdNode.InnerText = TemplateFilePath
            End If
        End Sub

        ''' <summary>
        ''' True when either the image path or the template path is Nothing or empty, so a document
        ''' counts as complete only with both set.
        ''' </summary>
        Public Function IsMissing() As Boolean

            If m_strImageFilePath Is Nothing OrElse m_strImageFilePath.Length() = 0 OrElse _
            m_strTemplateFile Is Nothing OrElse m_strTemplateFile.Length() = 0 Then
                Return True
            End If

            Return False
        End Function

#End Region

    End Class

#End Region

#Region "Ocr Group Class"

    ''' <summary>
    ''' Every string field starts empty, and the document collection is created once and kept for
    ''' the group's lifetime; GroupDocuments returns that same instance, so callers can change its
    ''' contents but not replace it.
    ''' </summary>
    Public Class OcrGroup

        Private m_strId As String = ""
        Private m_strName As String = ""
        Private m_strDossier As String = ""
        Private m_GroupDocuments As New OcrDocumentCollection

#Region " Constructor "

        Public Sub New()
        End Sub

        Public Sub New(ByVal strName As String, ByVal strId As String)
            Me.Name = strName
            Me.Id = strId
        End Sub

#End Region

#Region " Properties "

        Public Property Name() As String
            Get
                Return m_strName
            End Get
            Set(ByVal Value As String)
                m_strName = Value
            End Set
        End Property

        Public Property Id() As String
            Get
                Return m_strId
            End Get
            Set(ByVal Value As String)
                m_strId = Value
            End Set
        End Property

        Public Property Dossier() As String
            Get
                Return m_strDossier
            End Get
            Set(ByVal Value As String)
                m_strDossier = Value
            End Set
        End Property

        Public ReadOnly Property GroupDocuments() As OcrDocumentCollection
            Get
                Return m_GroupDocuments
            End Get
        End Property

#End Region

#Region " Methods "

        Public Shared Operator =(ByVal o1 As OcrGroup, ByVal o2 As OcrGroup) As Boolean
            Return Object.Equals(o1, o2)
        End Operator

        Public Shared Operator <>(ByVal o1 As OcrGroup, ByVal o2 As OcrGroup) As Boolean
            Return Not (o1 = o2)
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not Me.GetType Is obj.GetType Then Return False

            Dim rv As OcrGroup = CType(obj, OcrGroup)

            ' Groups are equal when their names match ignoring case; Id, Dossier and documents
            ' play no part.
            If Not String.Compare(rv.Name, Name, True) = 0 Then
                Return False
            End If

            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Consistent with Equals: a Nothing Name hashes to 0, and other names use the same
            ' case-insensitive comparison.
            If Name Is Nothing Then Return 0
            Return StringComparer.CurrentCultureIgnoreCase.GetHashCode(Name)
        End Function

        Public Sub Load(ByVal obNode As System.Xml.XmlNode)

            Name = GetName(obNode)

            Id = GetId(obNode)

            Dossier = GetDossier(obNode)

            ' Clearing first makes Load replace the held documents instead of adding to them; the
            ' collection is given the group node itself.
            m_GroupDocuments.Clear()
            m_GroupDocuments.Load(obNode)
        End Sub

        Public Function CreateXmlNode(ByVal obXmlDoc As System.Xml.XmlDocument) As System.Xml.XmlNode

            Dim obResult As System.Xml.XmlElement
            obResult = obXmlDoc.CreateElement("group")

            Dim obElement As System.Xml.XmlElement
            obElement = obXmlDoc.CreateElement("name")
            ' ToString throws if Name, Id or Dossier was set to Nothing; their empty-string
            ' defaults avoid that.
            obElement.InnerText = Me.Name.ToString
            obResult.AppendChild(obElement)

            obElement = obXmlDoc.CreateElement("id")
            obElement.InnerText = Me.Id.ToString
            obResult.AppendChild(obElement)

            obElement = obXmlDoc.CreateElement("dossier")
            obElement.InnerText = Me.Dossier.ToString
            obResult.AppendChild(obElement)

            Dim obDocumentsNode As System.Xml.XmlNode
            ' The collection builds its own node, appended after name, id and dossier.
            obDocumentsNode = m_GroupDocuments.CreateXmlNode(obXmlDoc)
            obResult.AppendChild(obDocumentsNode)

            Return obResult
        End Function

        Public Function AddDocument(ByVal obDocument As OcrDocument) As Integer

            ' Throws before anything is added when Find already returns a document for this name,
            ' so the collection is left unchanged.
            If Not m_GroupDocuments.Find(obDocument.Name) Is Nothing Then
                Throw New ApplicationException("This document already exists")
            End If

            m_GroupDocuments.Add(obDocument)

            ' Returns the count after adding, so adding to an empty group returns 1.
            Return m_GroupDocuments.Count
        End Function

        Public Sub UpdateDocument(ByVal obDocument As OcrDocument)
            Dim oDocument As OcrDocument

            ' Unlike AddDocument, a name already present is not an error here.
            oDocument = m_GroupDocuments.Find(obDocument.Name)

            If Not oDocument Is Nothing Then
                ' Only Name and DocumentImagePath are copied onto the stored document; its Id,
                ' TemplateFilePath and GroupName stay as they were.
                oDocument.Name = obDocument.Name
                oDocument.DocumentImagePath = obDocument.DocumentImagePath
            Else
                ' A document not found by name is added as the given instance itself, not a copy.
                m_GroupDocuments.Add(obDocument)
            End If
        End Sub

        ''' <summary>
        ''' Same lookup as OcrDocument's helpers: a direct child element, or an empty string when
        ''' absent.
        ''' </summary>
        Friend Function GetName(ByVal obNode As System.Xml.XmlNode) As String

            Dim sGroupName As String = "name"
            Dim obNameNode As System.Xml.XmlNode

            obNameNode = obNode.SelectSingleNode(sGroupName)
            If Not obNameNode Is Nothing Then
                Return obNameNode.InnerText
            End If
            Return String.Empty

        End Function

        Friend Function GetId(ByVal obNode As System.Xml.XmlNode) As String

            Dim sGroupId As String = "id"
            Dim obIdNode As System.Xml.XmlNode

            obIdNode = obNode.SelectSingleNode(sGroupId)
            If Not obIdNode Is Nothing Then
                Return obIdNode.InnerText
            End If
            Return String.Empty

        End Function

        Friend Function GetDossier(ByVal obNode As System.Xml.XmlNode) As String

            Dim sDossier As String = "dossier"
            Dim obIdNode As System.Xml.XmlNode

            obIdNode = obNode.SelectSingleNode(sDossier)
            If Not obIdNode Is Nothing Then
                Return obIdNode.InnerText
            End If
            Return String.Empty

        End Function

#End Region

    End Class

#End Region


End Namespace
