' Holds an ordered list of CalcNumberField objects in a private ArrayList and exposes it through
' the non-generic IList, ICollection and IEnumerable interfaces. The public typed members Find,
' FindRow, Insert, Remove, Contains and IndexOf match elements by comparing their Value strings.
' The explicitly implemented interface members pass straight to the ArrayList and use its own
' equality instead. Insert refuses an element whose Value is already present, but Add does not
' check.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace InvoiceLib

<Serializable()> _
Public Class CalcNumberFieldCollection
    Implements IList, ICollection, IEnumerable

    ''' <summary>
    ''' This ArrayList is the only storage, and every member reads or writes it. List order is the
    ''' order of the Add and Insert calls.
    ''' </summary>
    Private m_Objects As New ArrayList

    ''' <summary>
    ''' Scans in list order and returns the first element whose Value equals val. Returns Nothing
    ''' when no element matches.
    ''' </summary>
    Public Function Find(ByVal val As String) As CalcNumberField
        For Each obj As CalcNumberField In m_Objects
            If obj.Value = val Then
                Return obj
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses the same Value test as Find but returns the position of the match, or -1 when none
    ''' matches, the same convention IndexOf uses.
    ''' </summary>
    Public Function FindRow(ByVal val As String) As Integer
        For i As Integer = 0 To m_Objects.Count - 1
            Dim obj As CalcNumberField = m_Objects(i)
            If obj.Value = val Then
                Return i
            End If
        Next
        Return -1
    End Function

#Region "IList Members"
    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return m_Objects.IsReadOnly
        End Get
    End Property

    Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_Objects(index)
        End Get
        Set(ByVal Value As Object)
            m_Objects(index) = Value
        End Set
    End Property

    Default Public Property Item(ByVal index As Integer) As CalcNumberField
        Get
            Return CType(m_Objects(index), CalcNumberField)
        End Get
        Set(ByVal Value As CalcNumberField)
            m_Objects(index) = Value
        End Set
    End Property

    Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Callers going through the IList interface skip the duplicate check that the typed Insert
    ''' performs.
    ''' </summary>
    Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        m_Objects.Insert(index, value)
    End Sub
    ''' <summary>
    ''' Silently does nothing when an element with an equal Value already exists. For example,
    ''' inserting Value "A" at 0 into ["B","A"] leaves the list as ["B","A"].
    ''' </summary>
    Sub Insert(ByVal index As Integer, ByVal value As CalcNumberField)
        If Not Contains(value) Then
            m_Objects.Insert(index, value)
        End If
    End Sub

    Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        m_Objects.Remove(value)
    End Sub
    ''' <summary>
    ''' Removes only the first element whose Value matches, which may be a different instance from
    ''' the argument. Leaving the loop right after the removal matters, because advancing an
    ''' ArrayList enumerator after the list has changed throws InvalidOperationException.
    ''' </summary>
    Public Sub Remove(ByVal value As CalcNumberField)
        For Each obj As CalcNumberField In m_Objects
            If obj.Value = value.Value Then
                m_Objects.Remove(obj)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The interface versions of Contains, IndexOf and Remove rely on ArrayList equality, not on
    ''' Value.
    ''' </summary>
    Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return m_Objects.Contains(value)
    End Function
    Public Function Contains(ByVal value As CalcNumberField) As Boolean
        For Each obj As CalcNumberField In m_Objects
            If obj.Value = value.Value Then
                Return True
            End If
        Next
        Return False
    End Function

    Sub Clear() Implements System.Collections.IList.Clear
        m_Objects.Clear()
    End Sub

    Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function
    Public Function IndexOf(ByVal value As CalcNumberField) As Integer
        ' Starts at -1 and is incremented before each test, so a match on the first element
        ' returns 0.
        Dim index As Integer = -1
        For Each obj As CalcNumberField In m_Objects
            index += 1
            If obj.Value = value.Value Then
                Return index
            End If
        Next
        Return -1
    End Function

    Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return m_Objects.Add(value)
    End Function
    Public Function Add(ByVal value As CalcNumberField) As Integer
        Return m_Objects.Add(value)
    End Function

    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return m_Objects.IsFixedSize
        End Get
    End Property
#End Region

#Region "ICollection Members"
    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return m_Objects.IsSynchronized
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return m_Objects.Count
        End Get
    End Property

    ''' <summary>
    ''' Writes the elements in list order into consecutive slots starting at index, converting each
    ''' one to CalcNumberField on the way.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        Dim i As Integer = index
        For Each obj As CalcNumberField In m_Objects
            array.SetValue(obj, i)
            i += 1
        Next
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return m_Objects.SyncRoot
        End Get
    End Property
#End Region

#Region "IEnumerable Members"
    ''' <summary>
    ''' Returns the ArrayList's own enumerator, so adding or removing elements during a For Each
    ''' over this collection makes that enumeration throw.
    ''' </summary>
    Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator
    End Function
#End Region

End Class

End Namespace
