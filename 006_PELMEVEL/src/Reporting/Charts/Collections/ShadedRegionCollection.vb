' Holds ShadedRegion objects in an ArrayList behind the non-generic IList, ICollection and
' IEnumerable interfaces. Add, Insert, Remove and Contains accept only ShadedRegion instances and
' throw ArgumentException for anything else, including Nothing. The indexer, IndexOf, RemoveAt and
' Clear pass straight to the list. Items keep insertion order, and duplicates are allowed because
' Add never looks for an existing entry.
#Region "Imports"
Imports System
Imports System.Collections
#End Region
#Region "ShadedRegionCollection"
Namespace Reporting.Charts.Collections
    <Serializable()> _
    Public Class ShadedRegionCollection
        Implements IList, ICollection, IEnumerable
        ''' <summary>
        ''' Backing store for every member; it is created in the constructor, so it is never
        ''' Nothing.
        ''' </summary>
        Private m_Objects As ArrayList
#Region "Constructor"
        Public Sub New()
            m_Objects = New ArrayList
        End Sub
#End Region
#Region "IList Members"

        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Out-of-range indexes raise the ArrayList's ArgumentOutOfRangeException.
        ''' </summary>
        Public Property Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return m_Objects.Item(index)
            End Get
            Set(ByVal Value As Object)
                m_Objects.Item(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_Objects.RemoveAt(index)
        End Sub

        ''' <summary>
        ''' The index may range from 0 to Count, and Count appends at the end.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            If TypeOf (value) Is ShadedRegion Then
                m_Objects.Insert(index, value)
            Else
                Throw New ArgumentException("object is not of type ShadedRegion")
            End If
        End Sub

        ''' <summary>
        ''' Removing a ShadedRegion that is not present does nothing, and only the first equal entry
        ''' is removed.
        ''' </summary>
        Public Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove

            If TypeOf (value) Is ShadedRegion Then
                m_Objects.Remove(value)
            Else
                Throw New ArgumentException("object is not of type ShadedRegion")
            End If
        End Sub

        ''' <summary>
        ''' Non-ShadedRegion values throw instead of returning False.
        ''' </summary>
        Public Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            If TypeOf (value) Is ShadedRegion Then
                Return m_Objects.Contains(value)
            Else
                Throw New ArgumentException("object is not of type ShadedRegion")
            End If
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            m_Objects.Clear()
        End Sub

        ''' <summary>
        ''' Returns -1 when not found; there is no type check here, so any value, including Nothing,
        ''' is simply searched for.
        ''' </summary>
        Public Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_Objects.IndexOf(value)
        End Function

        ''' <summary>
        ''' Returns the new item's index, e.g. 0 for the first region added.
        ''' </summary>
        Public Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            If TypeOf (value) Is ShadedRegion Then
                Return m_Objects.Add(value)
            Else
                Throw New ArgumentException("object is not of type ShadedRegion")
            End If
        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return False
            End Get
        End Property
#End Region

#Region "ICollection Members"

        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return m_Objects.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            Throw New NotImplementedException("This method has not been implemented")
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return Nothing
            End Get
        End Property

#End Region

#Region "IEnumerable Members"

        ''' <summary>
        ''' Enumerates the live ArrayList, so changing the collection during a For Each makes the
        ''' enumerator throw.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return m_Objects.GetEnumerator
        End Function

#End Region

    End Class

End Namespace
#End Region
