' Describes one stored document (name, id, image path, template path, group) and maps it to and
' from an XML document element with children named name, id, image and templatefile. Load fills
' every field except GroupName from such an element. CreateXmlNode builds a new element, and the
' Set methods write paths back into an existing one. Identity is Name plus GroupName compared
' ignoring case; Equals, GetHashCode and the = and <> operators share it, which is what lets a
' collection's Remove find an entry.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Web
Imports System.Xml

Namespace WebScan.TemplateManagement
Public Class OcrDocument
    Private m_sName As String
    Private m_sId As String

    Private m_sDocumentImagePath As String
    Private m_sTemplateFilePath As String

    Private m_sGroupName As String

    Public Sub New()
        ' Id starts as an empty string rather than Nothing, so CreateXmlNode can call Id.ToString
        ' on a new instance; Name has no such default.
        m_sId = ""
    End Sub

    Public Property Name() As String
        Get
            Return Me.m_sName
        End Get
        Set(ByVal Value As String)
            Me.m_sName = Value
        End Set
    End Property

    Public Property Id() As String
        Get
            Return Me.m_sId
        End Get
        Set(ByVal Value As String)
            Me.m_sId = Value
        End Set
    End Property

    Public Property DocumentImagePath() As String
        Get
            Return Me.m_sDocumentImagePath
        End Get
        Set(ByVal Value As String)
            Me.m_sDocumentImagePath = Value
        End Set
    End Property

    Public Property TemplateFilePath() As String
        Get
            Return Me.m_sTemplateFilePath
        End Get
        Set(ByVal Value As String)
            Me.m_sTemplateFilePath = Value
        End Set
    End Property

    Public Property GroupName() As String
        Get
            Return Me.m_sGroupName
        End Get
        Set(ByVal Value As String)
            Me.m_sGroupName = Value
        End Set
    End Property

    Public Shared Operator =(ByVal o1 As OcrDocument, ByVal o2 As OcrDocument) As Boolean
        ' Object.Equals handles Nothing on either side before calling the overridden Equals: both
        ' Nothing gives True and one Nothing gives False, so the operator never dereferences a
        ' null operand.
        Return Object.Equals(o1, o2)
    End Operator

    Public Shared Operator <>(ByVal o1 As OcrDocument, ByVal o2 As OcrDocument) As Boolean
        Return Not o1 = o2
    End Operator
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim bResult As Boolean = True

        If obj Is Nothing Then Return False
        If Not Me.GetType() Is obj.GetType() Then Return False


        Dim obOcrDocument As OcrDocument = CType(obj, OcrDocument)

        ' Case-insensitive, culture-sensitive comparison of Name and GroupName only; Id and the
        ' paths play no part. Two Nothing values compare equal, so unset names match each other.
        If String.Compare(obOcrDocument.Name, Me.Name, True) <> 0 OrElse
                String.Compare(obOcrDocument.GroupName, Me.GroupName, True) <> 0 Then Return False

        Return bResult

    End Function

    Public Overrides Function GetHashCode() As Integer
        Dim iHash As Integer = 0
        If Me.Name IsNot Nothing Then iHash = System.StringComparer.CurrentCultureIgnoreCase.GetHashCode(Me.Name)
        If Me.GroupName IsNot Nothing Then
            ' Shifts the name hash left 5 bits and XORs in the group hash; for example, name hash
            ' 3 and group hash 1 give (3 << 5) Xor 1 = 97. Bits shifted out are dropped, so no
            ' overflow is raised.
            iHash = (iHash << 5) Xor System.StringComparer.CurrentCultureIgnoreCase.GetHashCode(Me.GroupName)
        End If
        Return iHash
    End Function


    Public Sub Load(ByVal obNode As XmlNode)
        ' GroupName is not read here; the collection loader assigns it afterwards. Each getter
        ' returns String.Empty for a missing child, so these four properties hold strings after
        ' Load.
        Me.Name = Me.GetName(obNode)
        Me.Id = Me.GetId(obNode)
        Me.DocumentImagePath = Me.GetImagePath(obNode)
        Me.TemplateFilePath = Me.GetTemplateFilePath(obNode)
    End Sub

    Public Function CreateXmlNode(ByVal obXmlDoc As XmlDocument) As XmlNode

        Const csDocumentElemName As String = "document"

        Dim obDocumentElem As XmlElement = obXmlDoc.CreateElement(csDocumentElemName)


        Dim obChildElem As XmlElement

        ' Name
        Const csNameElemName As String = "name"
        obChildElem = obXmlDoc.CreateElement(csNameElemName)
        ' Name must be set before this call because ToString is invoked on it; Id is covered by
        ' its empty default.
        obChildElem.InnerText = Me.Name.ToString
        obDocumentElem.AppendChild(obChildElem)

        ' ID
        Const csIdElemName As String = "id"
        obChildElem = obXmlDoc.CreateElement(csIdElemName)
        obChildElem.InnerText = Me.Id.ToString
        obDocumentElem.AppendChild(obChildElem)

        ' Image Path
        Const csImageElemName As String = "image"
        obChildElem = obXmlDoc.CreateElement(csImageElemName)
        ' A Nothing path still yields an empty element, so the output carries all four children
        ' and SetImagePath has a node to write into later.
        If Me.DocumentImagePath IsNot Nothing Then
            obChildElem.InnerText = Me.DocumentImagePath
        End If
        obDocumentElem.AppendChild(obChildElem)


        ' Template file
        Const csTemplateFileElemName As String = "templatefile"
        obChildElem = obXmlDoc.CreateElement(csTemplateFileElemName)
        If Me.TemplateFilePath IsNot Nothing Then
            obChildElem.InnerText = Me.TemplateFilePath
        End If
        obDocumentElem.AppendChild(obChildElem)


        ' The element is created by obXmlDoc but not attached; the caller must append it.
        Return obDocumentElem
    End Function

    Friend Function GetName(ByVal obNode As XmlNode) As String

        Const csNameElemName As String = "name"

        Dim obNameNode As XmlNode = obNode.SelectSingleNode(csNameElemName)

        If (obNameNode IsNot Nothing) Then Return obNameNode.InnerText

        Return String.Empty
    End Function

    Friend Function GetId(ByVal obNode As XmlNode) As String

        Const csIdElemName As String = "id"

        Dim obIdNode As XmlNode = obNode.SelectSingleNode(csIdElemName)

        If (obIdNode IsNot Nothing) Then Return obIdNode.InnerText

        Return String.Empty
    End Function

    Friend Function GetImagePath(ByVal obNode As XmlNode) As String

        Const csImageElemName As String = "image"

        Dim obImageNode As XmlNode = obNode.SelectSingleNode(csImageElemName)

        If (obImageNode IsNot Nothing) Then

            Return obImageNode.InnerText
        End If

        Return String.Empty

    End Function

    Friend Function GetTemplateFilePath(ByVal obNode As XmlNode) As String

        Const csTemplateFileElemName As String = "templatefile"

        Dim obTemplateFileNode As XmlNode = obNode.SelectSingleNode(csTemplateFileElemName)

        If (obTemplateFileNode IsNot Nothing) Then
            Return obTemplateFileNode.InnerText
        End If

        Return String.Empty
    End Function

    Friend Sub SetImagePath(ByVal obNode As XmlNode)

        Const csImageElemName As String = "image"

        Dim obImageNode As XmlNode = obNode.SelectSingleNode(csImageElemName)

        ' Only updates an existing child; when the element has no image child, nothing is created
        ' and the path is not stored.
        If obImageNode IsNot Nothing Then
            obImageNode.InnerText = Me.DocumentImagePath
        End If
    End Sub

    Friend Sub SetTemplateFilePath(ByVal obNode As XmlNode)

        Const csTemplateFileElemName As String = "templatefile"

        Dim obTemplateFileNode As XmlNode = obNode.SelectSingleNode(csTemplateFileElemName)

        If obTemplateFileNode IsNot Nothing Then
            obTemplateFileNode.InnerText = Me.TemplateFilePath
        End If
    End Sub

    ''' <summary>
    ''' True when either path is Nothing or empty. For example, image a.tif with template path empty
    ''' counts as missing, while two non-empty strings return False even if the files do not exist.
    ''' </summary>
    Public Function IsMissing() As Boolean
        ' If m_sDocumentImagePath and/or m_sTemplateFilePath = Nothing. Flag document as missing.
        If m_sDocumentImagePath Is Nothing OrElse m_sDocumentImagePath.Length = 0 OrElse
                m_sTemplateFilePath Is Nothing OrElse m_sTemplateFilePath.Length = 0 Then Return True

        Return False
    End Function

End Class
End Namespace
