' Holds OcrDocument objects in an ArrayList and keeps them in step with a "documents" XML element.
' Load finds that element under a parent node, remembers it, and builds one OcrDocument per
' "document" child, stamping each with the parent's name as its group. DeleteDocument relies on
' the remembered element to remove matching XML nodes, and optionally the files they point to,
' before dropping the object, so Load must run first. CreateXmlNode works the other way and writes
' each held document into a fresh "documents" element.
Imports System.Xml
Imports System.IO
Imports PELMEVEL.Xml

Namespace TemplateManagement
    ''' <summary>
    ''' manages a collection of documents
    ''' </summary>
    Public Class OcrDocumentCollection
        Implements IList
        Private m_Objects As ArrayList
        ''' <summary>
        ''' Set by Load to the element it found, or Nothing. DeleteDocument removes children from it
        ''' in place, so deletions change the XML tree that was passed to Load.
        ''' </summary>
        Private m_obCollectionNode As XmlNode

        Public Sub New()
            m_Objects = New ArrayList()
        End Sub

        ''' <summary>
        ''' loads the documents from the specified xml node
        ''' </summary>
        ''' <param name="obParentNode"></param>
        Public Sub Load(ByVal obParentNode As XmlNode)
            ' Load appends without clearing the list, so loading twice holds each document twice.
            ' With no "documents" child it returns, leaving the list unchanged and the cached
            ' element Nothing.
            Dim nodeQuery As String = "documents"
            m_obCollectionNode = obParentNode.SelectSingleNode(nodeQuery)
            If Me.m_obCollectionNode Is Nothing Then Exit Sub
            nodeQuery = "document"
            Dim listDocuments As XmlNodeList = m_obCollectionNode.SelectNodes(nodeQuery)
            If listDocuments Is Nothing Then Exit Sub
            ' The group name is read from the parent node, with the passed default when it is
            ' absent. It is assigned after obDocument.Load, so it replaces any group name Load may
            ' have set.
            Dim strGroupName As String = XmlUtil.GetNodeValue_String(obParentNode, "name", "")
            For Each nodeDocument As XmlNode In listDocuments
                Dim obDocument As New OcrDocument()
                obDocument.Load(nodeDocument)
                obDocument.GroupName = strGroupName
                Me.Add(obDocument)
            Next
        End Sub

        ''' <summary>
        ''' The returned element is created by obXmlDoc but not attached to it; the caller must
        ''' append it. Each item is cast to OcrDocument as the loop runs, so an item of another type
        ''' stored through the IList members throws here.
        ''' </summary>
        Public Function CreateXmlNode(ByVal obXmlDoc As XmlDocument) As XmlNode
            ' create and initialize new xmlelement
            Dim obXmlParent As XmlElement = obXmlDoc.CreateElement("documents")

            For Each obDocument As OcrDocument In Me.m_Objects
                Dim nodeDocs As XmlNode = obDocument.CreateXmlNode(obXmlDoc)
                obXmlParent.AppendChild(nodeDocs)
            Next
            ' return new xmlelement
            Return obXmlParent
        End Function

        ''' <summary>
        ''' Returns the first document whose name matches ignoring case, or Nothing. When names
        ''' repeat, later documents are never found.
        ''' </summary>
        Public Function Find(ByVal sName As String) As OcrDocument
            For Each doc As OcrDocument In m_Objects
                If String.Compare(doc.Name, sName, True) = 0 Then
                    Return doc
                End If
            Next
            Return Nothing
        End Function

        Public Sub DeleteDocument(ByVal sName As String, ByVal bDeleteFiles As Boolean)
            Dim delDoc As OcrDocument = Find(sName)
            If Not delDoc Is Nothing Then
                DeleteDocument(delDoc, bDeleteFiles)
            End If
        End Sub

        ''' <summary>
        ''' Matches XML nodes by loading each into a temporary OcrDocument and comparing names
        ''' ignoring case, so every node with that name is removed. If Load never found a
        ''' "documents" element, the method exits before Remove and obDocument stays in the list.
        ''' </summary>
        Public Sub DeleteDocument(ByVal obDocument As OcrDocument, ByVal bDeleteFiles As Boolean)
            If m_obCollectionNode Is Nothing Then Exit Sub
            Dim nodeQuery As String = "document"
            Dim listDocuments As XmlNodeList = m_obCollectionNode.SelectNodes(nodeQuery)
            If listDocuments Is Nothing Then Exit Sub
            For i As Integer = 0 To listDocuments.Count - 1
                Dim nodeDocument As XmlNode = listDocuments(i)
                Dim doc As OcrDocument = New OcrDocument()
                doc.Load(nodeDocument)
                If String.Compare(doc.Name, obDocument.Name, True) = 0 Then
                    m_obCollectionNode.RemoveChild(nodeDocument)
                    If bDeleteFiles Then
                        ' Errors are written to Trace and not rethrown. If deleting the template
                        ' file throws, deleting the image is skipped; File.Delete does not throw
                        ' for a missing file.
                        Try
                            File.Delete(doc.TemplateFilePath)
                            File.Delete(doc.DocumentImagePath)
                        Catch ex As Exception
                            Trace.WriteLine(ex.Message, "Error")
                        End Try
                    End If
                End If
            Next
            ' ArrayList.Remove drops only the first item equal to obDocument and does nothing if
            ' it is absent.
            Me.Remove(obDocument)
        End Sub

#Region "IList Members"

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return Me.m_Objects.IsReadOnly
            End Get
        End Property

        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me.m_Objects.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.m_Objects.Item(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' The explicit IList members store any Object, but this typed indexer casts on read, so a
        ''' non-OcrDocument item makes it throw InvalidCastException.
        ''' </summary>
        Public Default Property Item(ByVal index As Integer) As OcrDocument
            Get
                Return CType(Me.m_Objects.Item(index), OcrDocument)
            End Get
            Set(ByVal Value As OcrDocument)
                Me.m_Objects.Item(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            Me.m_Objects.RemoveAt(index)
        End Sub

        Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Me.m_Objects.Insert(index, value)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal value As OcrDocument)
            Me.m_Objects.Insert(index, value)
        End Sub

        Private Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            Me.m_Objects.Remove(value)
        End Sub

        Public Sub Remove(ByVal value As OcrDocument)
            Me.m_Objects.Remove(value)
        End Sub

        Private Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Me.m_Objects.Contains(value)
        End Function

        Public Function Contains(ByVal value As OcrDocument) As Boolean
            Return Me.m_Objects.Contains(value)
        End Function

        Public Sub Clear() Implements IList.Clear
            Me.m_Objects.Clear()
        End Sub

        Private Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return Me.m_Objects.IndexOf(value)
        End Function

        Public Function IndexOf(ByVal value As OcrDocument) As Integer
            Return Me.m_Objects.IndexOf(value)
        End Function

        Private Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            Return Me.m_Objects.Add(value)
        End Function

        ''' <summary>
        ''' Returns the index the document was placed at, which equals the count before adding.
        ''' </summary>
        Public Function Add(ByVal value As OcrDocument) As Integer
            Return Me.m_Objects.Add(value)
        End Function

#End Region

#Region "ICollection Members"

        Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                Return Me.m_Objects.IsFixedSize
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                Return Me.m_Objects.IsSynchronized
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return Me.m_Objects.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            Me.m_Objects.CopyTo(array, index)
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me.m_Objects.SyncRoot
            End Get
        End Property

#End Region

#Region "IEnumerable Members"

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.m_Objects.GetEnumerator()
        End Function

#End Region
    End Class

End Namespace
