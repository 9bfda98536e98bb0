' Holds the documents of one group as a list and keeps a reference to the documents XML element
' they were loaded from. Load reads each document child into an OcrDocument stamped with the
' parent's group name. CreateXmlNode rebuilds a detached documents element from the list.
' DeleteDocument removes matching elements from the retained node, optionally deletes their files,
' then drops the entry from the list. The list and the node are edited separately, so deletions
' reach the XML only after Load has stored that node.
Option Strict On
Option Explicit On

Imports PELMEVEL.WebScan.Xml
Imports System.Web
Imports System.Xml
Imports System.IO
Imports System.Collections
Imports System.Text.RegularExpressions

Namespace WebScan.TemplateManagement
Public Class OcrDocumentCollection
    Implements IList

    Dim mo_List As ArrayList
    ''' <summary>
    ''' The live documents element from the last Load, or Nothing before Load or when the parent had
    ''' none; DeleteDocument edits it in place.
    ''' </summary>
    Dim m_obDocumentsNode As XmlNode

    Public Sub New()
        Me.mo_List = New ArrayList
    End Sub

    Public Sub Load(ByVal obParentNode As XmlNode)
        Const csNodeName As String = "documents"
        Const csDocumentNodeName As String = "document"

        Dim obNode As XmlNode


        Me.m_obDocumentsNode = obParentNode.SelectSingleNode(csNodeName)

        ' With no documents element the list stays as it is and the stored node stays Nothing.
        If (Me.m_obDocumentsNode Is Nothing) Then Return

        Dim obNodeList As XmlNodeList = Me.m_obDocumentsNode.SelectNodes(csDocumentNodeName)

        If (obNodeList Is Nothing) Then Return

        Dim obDocuments As OcrDocument

        ' group name.
        Dim sGroupName As String = XmlUtil.GetNodeValue_String(obParentNode, "name", "")

        For Each obNode In obNodeList

            obDocuments = New OcrDocument
            obDocuments.Load(obNode)
            obDocuments.GroupName = sGroupName
            ' Appends without clearing, so loading twice yields duplicate entries.
            Me.Add(obDocuments)

        Next
    End Sub

    Public Function CreateXmlNode(ByVal obXmlDoc As XmlDocument) As XmlNode

        Const csDocumentsNodeName As String = "documents"

        Dim obNode As XmlElement = obXmlDoc.CreateElement(csDocumentsNodeName)
        Dim obChildNode As XmlNode


        ' The For Each casts each item to OcrDocument, and list order becomes element order.
        For Each obItem As OcrDocument In Me.mo_List

            obChildNode = obItem.CreateXmlNode(obXmlDoc)
            obNode.AppendChild(obChildNode)
        Next

        Return obNode
    End Function

    Public Function Find(ByVal sName As String) As OcrDocument

        Dim obResult As OcrDocument

        For Each obDoc As OcrDocument In Me.mo_List

            ' The first case-insensitive name match wins, whatever its group; with no match,
            ' obResult keeps its default of Nothing.
            If (String.Compare(obDoc.Name, sName, True) = 0) Then
                obResult = obDoc
                Exit For
            End If
        Next

        If (obResult Is Nothing) Then
            Return Nothing
        Else
            Return obResult
        End If
    End Function

    Public Sub DeleteDocument(ByVal sName As String, ByVal bDeleteFiles As Boolean)

        Dim obDoc As OcrDocument = Me.Find(sName)

        If (Not obDoc Is Nothing) Then Me.DeleteDocument(obDoc, bDeleteFiles)
    End Sub

    Public Sub DeleteDocument(ByVal obDocument As OcrDocument, ByVal bDeleteFiles As Boolean)

        ' Without a stored documents node the method returns before touching the list, so the
        ' entry stays in it.
        If (Me.m_obDocumentsNode Is Nothing) Then Return

        Const csDocumentNodeName As String = "document"

        Dim obNodeList As XmlNodeList = Me.m_obDocumentsNode.SelectNodes(csDocumentNodeName)

        If (obNodeList Is Nothing) Then Return

        Dim obDocuments As OcrDocument

        ' Count reads every match before any element is removed.
        For iIndex As Integer = 0 To obNodeList.Count - 1

            Dim obNode As XmlNode = obNodeList(iIndex)

            obDocuments = New OcrDocument
            obDocuments.Load(obNode)

            ' Matches by name only, so every same-named document element is removed from the XML.
            ' The list Remove below drops just the one entry that is equal by name and group.
            If (String.Compare(obDocuments.Name, obDocument.Name, True) = 0) Then

                Me.m_obDocumentsNode.RemoveChild(obNode)

                If (bDeleteFiles = True) Then

                    Try
                        ' The template is deleted before the image; if the first call throws, the
                        ' second is skipped. A path read as String.Empty makes File.Delete throw
                        ' ArgumentException, which is caught and traced like any other failure.
                        File.Delete(obDocuments.TemplateFilePath)
                        File.Delete(obDocuments.DocumentImagePath)
                    Catch oException As Exception
                        Trace.WriteLine(oException.Message, "Error")
                    End Try

                End If

            End If
        Next

        ' ArrayList.Remove uses OcrDocument.Equals, so a different instance with the same name and
        ' group is removed; if there is no equal entry, nothing happens.
        Me.Remove(obDocument)

    End Sub


#Region "IList Interface"

    ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return Me.mo_List.IsReadOnly
        End Get
    End Property

    Private Property Item1(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Me.mo_List(index)
        End Get
        Set(ByVal Value As Object)
            Me.mo_List(index) = Value
        End Set
    End Property

    'Default property.
    Default Public Property Item(ByVal index As Integer) As OcrDocument
        Get
            ' CType throws InvalidCastException for a non-document object stored through the
            ' untyped IList members.
            Return CType(Me.mo_List(index), OcrDocument)
        End Get
        Set(ByVal Value As OcrDocument)
            Me.mo_List(index) = Value
        End Set
    End Property

    Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        Me.mo_List.RemoveAt(index)
    End Sub

    Private Sub Insert1(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        Me.mo_List.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrDocument)
        Me.mo_List.Insert(index, value)
    End Sub

    Private Sub Remove1(ByVal value As Object) Implements System.Collections.IList.Remove
        Me.mo_List.Remove(value)
    End Sub

    Public Sub Remove(ByVal value As OcrDocument)
        Me.mo_List.Remove(value)
    End Sub

    Private Function Contains1(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Me.mo_List.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrDocument) As Boolean
        Return Me.mo_List.Contains(value)
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        Me.mo_List.Clear()
    End Sub

    Private Function IndexOf1(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return Me.mo_List.IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As OcrDocument) As Integer
        Return Me.mo_List.IndexOf(value)
    End Function

    Private Function Add1(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Me.mo_List.Add(value)
    End Function

    Public Function Add(ByVal value As OcrDocument) As Integer
        ' Returns the new element's index, which is the previous Count.
        Return Me.mo_List.Add(value)
    End Function

    ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return Me.mo_List.IsFixedSize
        End Get
    End Property

    ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return Me.mo_List.IsSynchronized
        End Get
    End Property

    ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return Me.mo_List.Count
        End Get
    End Property

    Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        Me.mo_List.CopyTo(array, index)
    End Sub

    ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me.mo_List.SyncRoot
        End Get
    End Property


    Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.mo_List.GetEnumerator
    End Function

#End Region
End Class
End Namespace
