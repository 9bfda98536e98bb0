' Keeps an ordered, typed list of OCR result lines in a private ArrayList and finds the line under
' a given point. Typed public members wrap the ArrayList directly, while the IList members that
' take Object are implemented privately. Code holding an IList reference can therefore store any
' object, and typed indexing and Find then throw InvalidCastException on a foreign element. Order
' is insertion order unless Insert is used, and Find depends on that order.
Namespace WebScan.OcrResults

    Public Class OcrEngineResultLineCollection
        Implements IList

        ''' <summary>
        ''' Never replaced after construction, so IsReadOnly and IsFixedSize always report False and
        ''' the list grows as needed.
        ''' </summary>
        Private m_al As ArrayList = New ArrayList()

        ' wrappers methods

        Public Function Find(ByVal pt As Point) As OcrEngineResultLine
            ' Linear scan in list order: when rectangles overlap, the earliest line containing the
            ' point wins, and Nothing comes back when none does.
            For Each line As OcrEngineResultLine In m_al
                If line.ResultRectangle.Contains(pt) Then
                    Return line
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Convenience overload that builds a Point from x and y and defers to Find(Point), so
        ''' Find(10, 20) behaves as Find(New Point(10, 20)).
        ''' </summary>
        Public Function Find(ByVal x As Integer, ByVal y As Integer) As OcrEngineResultLine
            Dim pt As Point = New Point(x, y)
            Return Find(pt)
        End Function

#Region "IList Members"

        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return m_al.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Reached only through an IList reference, and it accepts any object, unlike the typed
        ''' indexer below.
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
        ''' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException; the getter also
        ''' throws InvalidCastException if the slot holds an object that is not a line.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As OcrEngineResultLine
            Get
                Return CType(m_al(index), OcrEngineResultLine)
            End Get
            Set(ByVal Value As OcrEngineResultLine)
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
        ''' An index equal to Count appends; any larger index throws ArgumentOutOfRangeException.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultLine)
            m_al.Insert(index, value)
        End Sub

        Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_al.Remove(value)
        End Sub

        ''' <summary>
        ''' Removes only the first element equal to value and does nothing when it is absent.
        ''' </summary>
        Public Sub Remove(ByVal value As OcrEngineResultLine)
            m_al.Remove(value)
        End Sub

        Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_al.Contains(value)
        End Function

        Public Function Contains(ByVal value As OcrEngineResultLine) As Boolean
            Return m_al.Contains(value)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            m_al.Clear()
        End Sub

        Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_al.IndexOf(value)
        End Function

        ''' <summary>
        ''' Returns -1 when the line is not in the list.
        ''' </summary>
        Public Function IndexOf(ByVal value As OcrEngineResultLine) As Integer
            Return m_al.IndexOf(value)
        End Function

        Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_al.Add(value)
        End Function

        ''' <summary>
        ''' Returns the zero-based position of the appended line, e.g. 0 for the first Add on an
        ''' empty list.
        ''' </summary>
        Public Function Add(ByVal value As OcrEngineResultLine) As Integer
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
