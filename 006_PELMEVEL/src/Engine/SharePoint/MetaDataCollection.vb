Namespace Engine.SharePoint
    ''' <summary>
    ''' Wraps an ArrayList to give a MetaData-typed list. The untyped IList members are implemented
    ''' privately, so they only surface through an IList reference. Because of Serializable, binary
    ''' serialization writes the inner list, and that succeeds only if every stored item is itself
    ''' serializable.
    ''' </summary>
    <Serializable()> Public Class MetaDataCollection
        Implements System.Collections.IList, System.Collections.ICollection

        ''' <summary>
        ''' Created once in the constructor and never replaced, so every member forwards to the same
        ''' list.
        ''' </summary>
        Private m_Objects As ArrayList

        Public Sub New()
            m_Objects = New ArrayList
        End Sub


        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return m_Objects.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Reachable only through IList, and it stores any object without a type check. A
        ''' non-MetaData item put in this way makes the typed Item getter throw InvalidCastException
        ''' when that element is read.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return m_Objects.Item(index)
            End Get
            Set(ByVal Value As Object)
                m_Objects.Item(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' As the default property, it lets callers write coll(i). An index below 0 or not less
        ''' than Count throws ArgumentOutOfRangeException from the ArrayList.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As MetaData
            Get
                Return CType(m_Objects.Item(index), MetaData)
            End Get
            Set(ByVal Value As MetaData)
                m_Objects.Item(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_Objects.RemoveAt(index)
        End Sub

        Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_Objects.Insert(index, value)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal value As MetaData)
            m_Objects.Insert(index, value)
        End Sub

        Private Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_Objects.Remove(value)
        End Sub

        ''' <summary>
        ''' Removes only the first item equal to value, and does nothing if no item matches.
        ''' </summary>
        Public Sub Remove(ByVal value As MetaData)
            m_Objects.Remove(value)
        End Sub

        Private Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_Objects.Contains(value)
        End Function

        Public Function Contains(ByVal value As MetaData) As Boolean
            Return m_Objects.Contains(value)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            m_Objects.Clear()
        End Sub

        Private Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_Objects.IndexOf(value)
        End Function

        ''' <summary>
        ''' Returns -1 when the item is absent.
        ''' </summary>
        Public Function IndexOf(ByVal value As MetaData) As Integer
            Return m_Objects.IndexOf(value)
        End Function

        Private Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_Objects.Add(value)
        End Function

        ''' <summary>
        ''' Returns the index the item was placed at, which equals Count before the call; duplicates
        ''' and Nothing are both accepted.
        ''' </summary>
        Public Function Add(ByVal value As MetaData) As Integer
            Return m_Objects.Add(value)
        End Function

        ''' <summary>
        ''' Always False here, as are IsReadOnly and IsSynchronized, because the inner list is a
        ''' plain ArrayList created in the constructor.
        ''' </summary>
        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return m_Objects.IsFixedSize
            End Get
        End Property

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

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            m_Objects.CopyTo(array, index)
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return m_Objects.SyncRoot
            End Get
        End Property

        ''' <summary>
        ''' Hands out the inner list's enumerator, so adding or removing items during a For Each
        ''' makes the next MoveNext throw InvalidOperationException.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return m_Objects.GetEnumerator
        End Function

    End Class
End Namespace
