' Provides a typed list of OcrTemplateTable objects backed by an ArrayList. Every IList and
' ICollection member forwards to that list. The untyped interface members are private, so outside
' callers use the typed Add, Insert, Remove, Contains and IndexOf overloads, while code that holds
' the object as IList can still pass any object.
Option Explicit On 

Imports System
Imports System.Collections
Namespace TemplateManagement

Public Class OcrTemplateTableCollection
    Implements IList,ICollection

    ''' <summary>
    ''' This list is the only storage, and every member below reads or changes it directly.
    ''' </summary>
    Private m_Objects As ArrayList = New ArrayList

    Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return m_Objects.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' This is reachable only through the IList interface and stores any object without a type
    ''' check.
    ''' </summary>
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return m_Objects(index)
        End Get
        Set(ByVal Value As Object)
            m_Objects(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the stored Object to OcrTemplateTable, so an entry that was put in
    ''' through IList with another type fails here.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As OcrTemplateTable
        Get
            Return m_Objects(index)
        End Get
        Set(ByVal Value As OcrTemplateTable)
            m_Objects(index) = Value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub

    Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        m_Objects.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateTable)
        m_Objects.Insert(index, value)
    End Sub

    Private Sub Remove(ByVal value As Object) Implements IList.Remove
        m_Objects.Remove(value)
    End Sub

    Public Sub Remove(ByVal value As OcrTemplateTable)
        m_Objects.Remove(value)
    End Sub

    Private Function Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return m_Objects.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrTemplateTable) As Boolean
        Return m_Objects.Contains(value)
    End Function

    ''' <summary>
    ''' Overloads sits beside the interface implementation, and Clear simply empties the backing
    ''' list.
    ''' </summary>
    Public Overloads Sub Clear() Implements IList.Clear
        m_Objects.Clear()
    End Sub

    Private Function IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As OcrTemplateTable) As Integer
        Return m_Objects.IndexOf(value)
    End Function

    Private Function Add(ByVal value As Object) As Integer Implements IList.Add
        Return m_Objects.Add(value)
    End Function

    ''' <summary>
    ''' Returns the zero-based index of the appended table, which equals Count minus 1 after the
    ''' call.
    ''' </summary>
    Public Function Add(ByVal value As OcrTemplateTable) As Integer
        Return m_Objects.Add(value)
    End Function

    ''' <summary>
    ''' The backing list is a growable ArrayList, so this reports whatever that list reports.
    ''' </summary>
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

    ''' <summary>
    ''' Changing the collection during a For Each invalidates the ArrayList enumerator and causes it
    ''' to throw.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator
    End Function

End Class
End Namespace
