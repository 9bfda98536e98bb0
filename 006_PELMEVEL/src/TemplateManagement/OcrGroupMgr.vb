Option Explicit On 

Imports System
Imports System.IO
Imports System.Diagnostics
Namespace TemplateManagement

''' <summary>
''' Keeps two views of the same data in step: the OcrGroupCollection and the loaded XmlDocument. Add
''' and remove methods change both, but Save writes only the XmlDocument, so collection-only changes
''' are not persisted.
''' </summary>
Public Class OcrGroupMgr
       Implements IDisposable


#Region "Members"
    Private m_bInitialized As Boolean = False
    Private m_sDocumentInfoFile As String
    Private m_obXmlDocument As System.Xml.XmlDocument
    Private m_collGroups As OcrGroupCollection
#End Region ' Members

#Region "Public Properties"
    Public ReadOnly Property Groups() As OcrGroupCollection
        Get
            Return m_collGroups
        End Get
    End Property
#End Region ' Public Properties

#Region "Public Methods"

    Public Function Initialize(ByVal DocumentFile As String) As Boolean
        ' VB string equality treats Nothing as equal to an empty string, so a null path is
        ' rejected here too.
        If System.String.Empty = DocumentFile Then
            Throw New ArgumentException("Document file not specified", "DocumentFile")
        End If
        If Not File.Exists(DocumentFile) Then
            Throw New ArgumentException("Document File does not exist", "DocumentFile")
        End If

        ' The path is kept so that Save() without arguments overwrites the same file.
        m_sDocumentInfoFile = DocumentFile
        LoadDocumentFile()

        ' Set only after the load succeeded; if XmlDocument.Load throws, the flag stays False and
        ' both Save overloads refuse to run.
        m_bInitialized = True

        Return m_bInitialized
    End Function

    Private Sub LoadDocumentFile()
        m_obXmlDocument = New System.Xml.XmlDocument()
        m_obXmlDocument.Load(m_sDocumentInfoFile)

        m_collGroups = New OcrGroupCollection()
        ' The root element is itself the container; groups are read from its direct "group"
        ' children.
        Dim obGroupsNode As System.Xml.XmlNode = m_obXmlDocument.DocumentElement
        m_collGroups.Load(obGroupsNode)
    End Sub
    Public Sub Save()
        If Not m_bInitialized Then
            Throw New ApplicationException("The object has not been initialized")
        End If
        m_obXmlDocument.Save(m_sDocumentInfoFile)
    End Sub
    Public Sub Save(ByVal strFile As String)
        If Not m_bInitialized Then
            Throw New ApplicationException("The object has not been initialized")
        End If
        m_obXmlDocument.Save(strFile)
    End Sub

#Region "Groups"
    Public Function AddGroup(ByVal obGroup As OcrGroup) As Boolean
        ' There is no check for an existing group with the same name; a duplicate is appended to
        ' both views, and lookups return the first match.
        If (Groups.Add(obGroup) >= 0) Then
            Dim obNode As System.Xml.XmlNode = obGroup.CreateXmlNode(m_obXmlDocument)
            m_obXmlDocument.DocumentElement.AppendChild(obNode)
            Return True
        Else
            Return False
        End If
    End Function

    Public Function RemoveGroup(ByVal sGroupName As String, _
                            ByVal bDeleteDocuments As Boolean, _
                            ByVal bDeleteFiles As Boolean) As Boolean
        ' Find the group in coll
        Dim obGroup As OcrGroup = m_collGroups.Find(sGroupName)
        If obGroup Is Nothing Then
            ' Group was not found in coll
            Trace.WriteLine("There is no group with name " & sGroupName, "Error")
            Return False
        End If

        ' Checked before anything is changed, so a refused removal leaves the collection and the
        ' XML untouched.
        If Not bDeleteDocuments AndAlso obGroup.GroupDocuments.Count <> 0 Then
            ' Group is not empty and we should not delete any documents
            ' This is a case when group has some documents in it.
            Trace.WriteLine("Group node is not empty. It has " & _
                            obGroup.GroupDocuments.Count & " documents", "Error")
            Return False
        End If

        ' The XML node is looked up before removal for the same reason: if it is missing, neither
        ' view is modified.
        Dim obGroupNode As System.Xml.XmlNode = FindGroupNode(sGroupName)
        If obGroupNode Is Nothing Then
            ' The xml does not contain the specified group
            ' This can only happem if the coll and xml got out of synch
            Trace.WriteLine("There is no group node in xml document for " & sGroupName)
            Return False
        End If

        ' Now it is OK to remove the group from group coll and from xml document
        m_collGroups.Remove(obGroup)
        ' Removing the group node also removes all of its document nodes.
        obGroupNode.ParentNode.RemoveChild(obGroupNode)

        ' if group was not empty delete all of its documents
        If obGroup.GroupDocuments.Count <> 0 Then
            ' delete files only if asked so
            If bDeleteFiles Then
                ' iterate though all documents and delete template and image files.
                ' Do not delete xml nodes for documents because the whole group node
                ' was removed above
                For Each obDoc As OcrDocument In obGroup.GroupDocuments
                    ' Each document has its own try, so one failed delete does not stop the rest;
                    ' failures are only traced and the method still returns True.
                    Try
                        File.Delete(obDoc.TemplateFilePath)
                        File.Delete(obDoc.DocumentImagePath)
                    Catch e As Exception
                        Trace.WriteLine("Failed to delete document " + obDoc.Name + " - EXCEPTION: " + e.Message)
                    End Try
                Next obDoc
            End If
            ' remove documents from coll for group
            obGroup.GroupDocuments.Clear()
        End If

        Return True
    End Function

#End Region ' Groups

#Region "Documents"
    ''' <summary>
    ''' The document is added to the collection first; if the XML group node is missing, this
    ''' returns False but the document stays in the collection.
    ''' </summary>
    Public Function AddDocument(ByVal strClient As String, ByVal obDocument As OcrDocument) As Boolean
        Dim obGroup As OcrGroup = Groups.Find(strClient)
        If (Not obGroup Is Nothing) Then
            obGroup.GroupDocuments.Add(obDocument)
            Return AddDocumentNode(strClient, obDocument)
        End If

        Return False
    End Function
    Public Sub UpdateDocument(ByVal sGroup As String, ByVal obDocument As OcrDocument)
        Dim obGroup As OcrGroup = Groups.Find(sGroup)
        If (Not obGroup Is Nothing) Then
            ' The match is by name, so the Name assignment below writes the same value; a document
            ' cannot be renamed through this method.
            Dim obDoc As OcrDocument = obGroup.GroupDocuments.Find(obDocument.Name)
            If (Not obDoc Is Nothing) Then
                obDoc.Name = obDocument.Name
                obDoc.Id = obDocument.Id
                obDoc.DocumentImagePath = obDocument.DocumentImagePath
                obDoc.TemplateFilePath = obDocument.TemplateFilePath
                UpdateDocumentNode(sGroup, obDoc)
            End If
        End If
    End Sub

#Region "Group Xml"
    Public Function FindGroupNode(ByVal sGroupName As String) As System.Xml.XmlNode
        ' Group names are compared ignoring case, as OcrGroupCollection.Find does.
        Return FindNodeByName(m_obXmlDocument.DocumentElement, "group", sGroupName, System.StringComparison.CurrentCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' The first node under obParent at sPath whose "name" child holds sName, or Nothing. The text
    ''' is compared in code, not in the XPath, so a name with an apostrophe is found too.
    ''' </summary>
    Private Shared Function FindNodeByName(ByVal obParent As System.Xml.XmlNode, ByVal sPath As String, ByVal sName As String, ByVal comparison As System.StringComparison) As System.Xml.XmlNode
        For Each obCandidate As System.Xml.XmlNode In obParent.SelectNodes(sPath)
            Dim obName As System.Xml.XmlNode = obCandidate.SelectSingleNode("name")
            If Not obName Is Nothing AndAlso System.String.Equals(obName.InnerText, sName, comparison) Then Return obCandidate
        Next
        Return Nothing
    End Function
#End Region ' Group Xml

#Region "Documents XML"
    Public Function AddDocumentNode(ByVal sGroupName As String, ByVal obDocument As OcrDocument) As Boolean
        ' First, find group node.
        Dim obGroupNode As System.Xml.XmlNode = FindGroupNode(sGroupName)
        If Not obGroupNode Is Nothing Then
            ' Each group node must have a "documents" child; otherwise obDocNode is Nothing and
            ' AppendChild throws.
            Dim obDocNode As System.Xml.XmlNode = obGroupNode.SelectSingleNode("documents")
            Dim obNewNode As System.Xml.XmlNode = obDocument.CreateXmlNode(m_obXmlDocument)
            obDocNode.AppendChild(obNewNode)
            Return True
        Else
            Return False
        End If
    End Function
    Public Function UpdateDocumentNode(ByVal sGroupName As String, ByVal obDocument As OcrDocument) As Boolean
        Dim obDocNode As System.Xml.XmlNode = FindDocumentNode(sGroupName, obDocument.Name)
        If Not obDocNode Is Nothing Then
            ' Only the image and template paths are written to the node; name and id in the XML
            ' stay as they were.
            obDocument.SetImagePath(obDocNode)
            obDocument.SetTemplateFilePath(obDocNode)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns a new object built from the XML, not the instance held in the group's collection.
    ''' Changes to it have no effect until passed to UpdateDocument.
    ''' </summary>
    Public Function FindDocument(ByVal sGroup As String, ByVal sDocument As String) As OcrDocument
        Dim obDoc As OcrDocument = Nothing
        Dim obDocNode As System.Xml.XmlNode = FindDocumentNode(sGroup, sDocument)
        If Not obDocNode Is Nothing Then
            obDoc = New OcrDocument()
            obDoc.Load(obDocNode)
        End If
        Return obDoc
    End Function
    Public Function FindDocumentNode(ByVal sGroup As String, ByVal sDocument As String) As System.Xml.XmlNode
        Dim obDocNode As System.Xml.XmlNode = Nothing
        ' Find the document group 
        Dim obGroupNode As System.Xml.XmlNode = FindGroupNode(sGroup)
        If Not obGroupNode Is Nothing Then
            ' Find the document
            obDocNode = FindNodeByName(obGroupNode, "documents/document", sDocument, System.StringComparison.Ordinal)
        End If
        Return obDocNode
    End Function
#End Region ' Documents XML

#Region "Remove Documents"

    Public Function DeleteDocument(ByVal sGroupName As String, _
                                   ByVal sDocumentName As String, _
                                   ByVal bDeleteFiles As Boolean) As Boolean
        Dim obGroup As OcrGroup = m_collGroups.Find(sGroupName)
        If obGroup Is Nothing Then
            Trace.WriteLine("There is no group with name " & sGroupName)
            Return False
        End If
        ' Once the group is found this returns True, whatever happens to the named document.
        obGroup.GroupDocuments.DeleteDocument(sDocumentName, bDeleteFiles)
        Return True
    End Function ' DeleteDocument

#End Region ' Remove Documents

    ''' <summary>
    ''' Holds nothing to release; XML changes that were not saved are simply dropped with the
    ''' object.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub


#End Region ' Documents

#End Region ' Public Methods


End Class
End Namespace
