' Keeps an ordered list of group and document name pairs for template management. The collection
' wraps an ArrayList and forwards every operation to it. It has typed members for
' OcrGroupDocumentPair and explicit IList members that accept any object. Because the list
' searches with Equals, Contains, IndexOf and Remove match pairs by value, comparing group and
' document names without regard to letter case.
Imports System
Imports System.Collections
Imports System.Runtime.InteropServices
Imports PELMEVEL.OcrResults

Namespace TemplateManagement
#Region "GroupDocument Pair collection"
Public Class OcrGroupDocumentPairCollection
    Implements IList, ICollection, IEnumerable

#Region "Member Declarations "
    ''' <summary>
    ''' Single backing store shared by the typed and IList members, so items added through either
    ''' route appear in both.
    ''' </summary>
    Private m_Objects As ArrayList = New ArrayList()
#End Region

#Region "Properties and Methods"

    Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return m_Objects.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Reading casts back to OcrGroupDocumentPair, so an object of another type stored through the
    ''' IList members makes this getter throw InvalidCastException.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As OcrGroupDocumentPair
        Get
            Return CType(m_Objects.Item(index), OcrGroupDocumentPair)
        End Get
        Set(ByVal Value As OcrGroupDocumentPair)
            m_Objects.Item(index) = Value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrGroupDocumentPair)
        m_Objects.Insert(index, value)
    End Sub

    ''' <summary>
    ''' Removes the first element equal to value under the pair's case-insensitive Equals; if no
    ''' element matches, nothing happens.
    ''' </summary>
    Public Sub Remove(ByVal value As OcrGroupDocumentPair)
        m_Objects.Remove(value)
    End Sub

    Public Function Contains(ByVal value As OcrGroupDocumentPair) As Boolean
        Return m_Objects.Contains(value)
    End Function

    Public Sub Clear() Implements IList.Clear
        m_Objects.Clear()
    End Sub

    Public Function IndexOf(ByVal value As OcrGroupDocumentPair) As Integer
        Return m_Objects.IndexOf(value)
    End Function

    Public Function Add(ByVal value As OcrGroupDocumentPair) As Integer
        Return m_Objects.Add(value)
    End Function

#End Region

#Region "Explicit Interface Member Implementations"
    Private Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
        Return m_Objects.Add(value)
    End Function


    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return m_Objects.Item(index)
        End Get
        Set(ByVal Value As Object)
            m_Objects.Item(index) = Value
        End Set
    End Property

    Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        m_Objects.Insert(index, value)
    End Sub


    Private Sub IList_Remove(ByVal value As Object) Implements IList.Remove
        m_Objects.Remove(value)
    End Sub

    Private Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return m_Objects.Contains(value)
    End Function


    Private Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function


    Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return m_Objects.IsFixedSize
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return m_Objects.IsSynchronized
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_Objects.Count
        End Get
    End Property

    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
        m_Objects.CopyTo(array, index)
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return m_Objects.SyncRoot
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator()
    End Function
#End Region

End Class
#End Region

#Region "Group Document Pair element"
''' <summary>
''' Holds a group name and a document name; equality and hashing treat names that differ only in
''' letter case as the same pair.
''' </summary>
Public Class OcrGroupDocumentPair


#Region "Member Declarations"
    Private m_strGroup As String
    Private m_strDocument As String
#End Region

#Region "Properties"
    Public Sub New()
    End Sub

    Public Sub New(ByVal strGroup As String, ByVal strDocument As String)
        Me.Group = strGroup
        Me.Document = strDocument
    End Sub

    Public Property Group() As String
        Get
            Return m_strGroup
        End Get
        Set(ByVal Value As String)
            m_strGroup = Value
        End Set
    End Property

    Public Property Document() As String
        Get
            Return m_strDocument
        End Get
        Set(ByVal Value As String)
            m_strDocument = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' A pair is valid only when both names are set and non-empty; names made only of whitespace
    ''' still pass.
    ''' </summary>
    Public Function Validate() As Boolean
        If m_strDocument Is Nothing OrElse String.Empty = m_strDocument OrElse _
            m_strGroup Is Nothing OrElse String.Empty = m_strGroup Then
            Return False
        Else
            Return True
        End If
    End Function

#Region "overriden methods"
    ''' <summary>
    ''' Requires the exact same runtime type, then compares Group and Document ignoring case.
    ''' Example: ("Bank", "Invoice") equals ("BANK", "invoice"). String.Compare treats two Nothing
    ''' values as equal, so two pairs with no names set are equal too.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj Is Nothing Then Return False
        If Not Me.GetType Is obj.GetType Then Return False

        Dim p As OcrGroupDocumentPair = CType(obj, OcrGroupDocumentPair)
        Dim bRetVal As Boolean

        bRetVal = String.Compare(p.Group, Group, True) = 0
        bRetVal = bRetVal And String.Compare(p.Document, Document, True) = 0

        Return (bRetVal)
    End Function

    ''' <summary>
    ''' Object.Equals returns True when both are Nothing and False when only one is, and otherwise
    ''' calls the overridden Equals, so = never dereferences Nothing.
    ''' </summary>
    Public Shared Operator =(ByVal o1 As OcrGroupDocumentPair, ByVal o2 As OcrGroupDocumentPair) As Boolean
        Return System.Object.Equals(o1, o2)
    End Operator

    Public Shared Operator <>(ByVal o1 As OcrGroupDocumentPair, ByVal o2 As OcrGroupDocumentPair) As Boolean
        Return Not o1 = o2
    End Operator

    ''' <summary>
    ''' Hashes with a current-culture, case-ignoring comparer so that pairs Equals treats as equal
    ''' also hash alike. The group hash is shifted left 5 bits and XORed with the document hash, and
    ''' a name that is Nothing adds nothing.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Dim cmp As StringComparer = StringComparer.CurrentCultureIgnoreCase
        Dim h As Integer = 0
        If Group IsNot Nothing Then h = cmp.GetHashCode(Group)
        If Document IsNot Nothing Then h = (h << 5) Xor cmp.GetHashCode(Document)
        Return h
    End Function

#End Region

End Class
#End Region

End Namespace
