' Holds the columns of an OCR result table in a private ArrayList and looks them up by name. Typed
' members forward straight to the ArrayList, and the Object-typed IList members are private
' explicit implementations. Only code holding an IList reference can insert objects that are not
' columns, and after that Find, the typed indexer and typed enumeration loops throw
' InvalidCastException. Column names are not required to be unique.
Namespace WebScan.OcrResults

    Public Class OcrEngineResultTableColumnCollection
        Implements IList

        ''' <summary>
        ''' Created once and never reassigned, so the collection is always growable and writable.
        ''' </summary>
        Private m_al As ArrayList = New ArrayList()

        ' wrappers methods

        Public Function Find(ByVal sName As String) As OcrEngineResultTableColumn
            ' Names are compared ignoring case, so "Amount" matches "AMOUNT". With duplicate names
            ' only the earliest column in the list is returned, and Nothing comes back when none
            ' matches.
            For Each field As OcrEngineResultTableColumn In m_al
                If String.Compare(field.Name, sName, True) = 0 Then
                    Return field
                End If
            Next
            Return Nothing
        End Function


#Region "IList Members"

        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return m_al.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Interface-only indexer taking Object; no type check is made on assignment.
        ''' </summary>
        Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return m_al(index)
            End Get
            Set(ByVal Value As Object)
                m_al(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' The index must be in 0 to Count - 1, or ArgumentOutOfRangeException is thrown; the
        ''' getter casts the stored element.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As OcrEngineResultTableColumn
            Get
                Return CType(m_al(index), OcrEngineResultTableColumn)
            End Get
            Set(ByVal Value As OcrEngineResultTableColumn)
                m_al(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_al.RemoveAt(index)
        End Sub

        Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_al.Insert(index, value)
        End Sub

        ''' <summary>
        ''' Shifts later columns up by one; an index equal to Count appends.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultTableColumn)
            m_al.Insert(index, value)
        End Sub

        Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_al.Remove(value)
        End Sub

        ''' <summary>
        ''' Removes only the first equal entry and silently ignores a column that is absent.
        ''' </summary>
        Public Sub Remove(ByVal value As OcrEngineResultTableColumn)
            m_al.Remove(value)
        End Sub

        Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_al.Contains(value)
        End Function

        Public Function Contains(ByVal value As OcrEngineResultTableColumn) As Boolean
            Return m_al.Contains(value)
        End Function

        ''' <summary>
        ''' Empties the list without changing the removed column objects themselves.
        ''' </summary>
        Public Sub Clear() Implements System.Collections.IList.Clear
            m_al.Clear()
        End Sub

        Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_al.IndexOf(value)
        End Function

        ''' <summary>
        ''' Yields -1 when the column is not present.
        ''' </summary>
        Public Function IndexOf(ByVal value As OcrEngineResultTableColumn) As Integer
            Return m_al.IndexOf(value)
        End Function

        Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_al.Add(value)
        End Function

        ''' <summary>
        ''' Appends and returns the new zero-based index, which equals the previous Count.
        ''' </summary>
        Public Function Add(ByVal value As OcrEngineResultTableColumn) As Integer
            Return m_al.Add(value)
        End Function

#End Region

#Region "ICollection Members"

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return m_al.IsFixedSize
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return m_al.IsSynchronized
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return m_al.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies the elements into array starting at index; the target must have room for Count
        ''' elements from that point.
        ''' </summary>
        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            m_al.CopyTo(array, index)
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return m_al.SyncRoot
            End Get
        End Property

#End Region

#Region "IEnumerable Members"

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return m_al.GetEnumerator()
        End Function

#End Region

    End Class
End Namespace
