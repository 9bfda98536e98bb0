' Models a named OCR template group with an id and its document collection, read from and written
' to XML. Load takes a group element, reads its name and id children through GetName and GetId,
' and hands the same element to the document collection. CreateXmlNode writes the matching group
' element back. Equality and hashing use only the name, compared without regard to case, so
' anything searching by Equals treats two groups with the same name as one.
Option Strict On

Imports System.Xml

Namespace WebScan.TemplateManagement
    Public Class OcrGroup
#Region "Members"

#End Region

#Region "Constructor"

        Public Sub New()

        End Sub

        Public Sub New(ByVal strName As String, ByVal strId As String)
            Me.Name = strName
            Me.Id = strId
        End Sub

#End Region

#Region "Public Properties"

        Private strId As String = ""

        Private m_GroupName As String = ""
        Public Property Name() As String
            Get
                Return Me.m_GroupName
            End Get
            Set(ByVal Value As String)
                Me.m_GroupName = Value
            End Set
        End Property

        Public Property Id() As String
            Get
                Return Me.strId
            End Get
            Set(ByVal Value As String)
                Me.strId = Value
            End Set
        End Property
        ''' <summary>
        ''' Created with the group and exposed read-only, so callers change its contents rather than
        ''' replace it.
        ''' </summary>
        Private ocGroupDocuments As OcrDocumentCollection = New OcrDocumentCollection()
        Public ReadOnly Property GroupDocuments() As OcrDocumentCollection
            Get
                Return Me.ocGroupDocuments
            End Get
        End Property

#End Region


#Region "Overloaded Operators"
        ''' <summary>
        ''' Object.Equals returns True when both sides are Nothing and False when only one is;
        ''' otherwise it calls Equals on the left operand.
        ''' </summary>
        Public Shared Operator =(ByVal o1 As OcrGroup, ByVal o2 As OcrGroup) As Boolean
            Return Object.Equals(o1, o2)
        End Operator

        Public Shared Operator <>(ByVal o1 As OcrGroup, ByVal o2 As OcrGroup) As Boolean
            Return Not (o1 = o2)
        End Operator

        ''' <summary>
        ''' Requires the exact same runtime type and a case-insensitive Name match under the current
        ''' culture. Id and documents are not compared, so groups named "Sales" and "SALES" are
        ''' equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If

            If Me.[GetType]() IsNot obj.[GetType]() Then
                Return False
            End If

            Dim obSrcObject As OcrGroup = DirectCast(obj, OcrGroup)

            If String.Compare(obSrcObject.Name, Name, True) <> 0 Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' The current-culture ignore-case comparer keeps hashes equal for names that Equals treats
        ''' as equal; a Nothing name hashes to 0.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            If Me.Name Is Nothing Then
                Return 0
            End If
            Return StringComparer.CurrentCultureIgnoreCase.GetHashCode(Me.Name)
        End Function

#End Region

#Region "Public Methods"
        Public Sub Load(ByVal obNode As XmlNode)

            Me.Name = Me.GetName(obNode)
            Me.Id = Me.GetId(obNode)

            ' Clearing first keeps a second Load from appending to documents left from an earlier
            ' one.
            Me.GroupDocuments.Clear()
            Me.GroupDocuments.Load(obNode)
        End Sub

        ''' <summary>
        ''' Writes name, then id, then the document collection's node inside a new group element.
        ''' Name and Id must not be Nothing, because ToString is called on them.
        ''' </summary>
        Public Function CreateXmlNode(ByVal obXmlDoc As XmlDocument) As XmlNode
            Dim obGroupNode As XmlElement = obXmlDoc.CreateElement("group")

            '  name
            Dim obXmlElement As XmlElement = obXmlDoc.CreateElement("name")
            obXmlElement.InnerText = Me.Name.ToString
            obGroupNode.AppendChild(obXmlElement)
            '  id
            obXmlElement = obXmlDoc.CreateElement("id")
            obXmlElement.InnerText = Me.Id.ToString
            obGroupNode.AppendChild(obXmlElement)

            Dim obDocumentsNode As XmlNode
            obDocumentsNode = Me.GroupDocuments.CreateXmlNode(obXmlDoc)
            obGroupNode.AppendChild(obDocumentsNode)
            Return obGroupNode
        End Function

        ''' <summary>
        ''' Throws ApplicationException when the collection's Find already returns a document for
        ''' this name. Otherwise it appends the document and returns the new count, which is one
        ''' more than the added item's index.
        ''' </summary>
        Public Function AddDocument(ByVal obDocument As OcrDocument) As Integer

            If (Nothing <> Me.ocGroupDocuments.Find(obDocument.Name)) Then
                Throw New ApplicationException("This document already exists")
            End If
            Me.ocGroupDocuments.Add(obDocument)
            Return Me.ocGroupDocuments.Count

        End Function
        ''' <summary>
        ''' A document found by name keeps its instance and only has Name and DocumentImagePath
        ''' overwritten; its other members stay unchanged. Without a match, the given document is
        ''' appended.
        ''' </summary>
        Public Sub UpdateDocument(ByVal obDocument As OcrDocument)

            Dim obCurrentDocument As OcrDocument = Me.ocGroupDocuments.Find(obDocument.Name)
            If (Nothing <> obCurrentDocument) Then
                obCurrentDocument.Name = obDocument.Name
                obCurrentDocument.DocumentImagePath = obDocument.DocumentImagePath
            Else
                Me.ocGroupDocuments.Add(obDocument)
            End If

        End Sub

#End Region

#Region "Private Methods"
        ''' <summary>
        ''' Returns the text of the first child element named name under obNode, or an empty string
        ''' when there is none; GetId does the same for id.
        ''' </summary>
        Friend Function GetName(ByVal obNode As XmlNode) As String
            Const csNodeTextName As String = "name"

            Dim obXmlNode As XmlNode = obNode.SelectSingleNode(csNodeTextName)
            If Not obXmlNode Is Nothing Then
                Return obXmlNode.InnerText
            End If

            Return String.Empty
        End Function
        Friend Function GetId(ByVal obNode As XmlNode) As String
            Const csNodeTextName As String = "id"

            Dim obXmlNode As XmlNode = obNode.SelectSingleNode(csNodeTextName)
            If Not obXmlNode Is Nothing Then
                Return obXmlNode.InnerText
            End If

            Return String.Empty
        End Function

#End Region

    End Class
End Namespace
