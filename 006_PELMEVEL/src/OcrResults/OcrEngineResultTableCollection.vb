Imports System.Collections

Namespace OcrResults

    ''' <summary>
    ''' ArrayList-backed list of OcrEngineResultTable objects. It has no base class with its own
    ''' list, so m_Objects is the only storage and every member delegates to it. Serializing the
    ''' collection also serializes each stored table.
    ''' </summary>
    <Serializable()> _
    Public Class OcrEngineResultTableCollection
        Implements IList, ICollection, IEnumerable

#Region " Public Methods"
        ''' <summary>
        ''' Nothing to set up here; m_Objects is created by its field initializer.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "IList Methods"

#Region " Public Methods "
        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return Me.m_Objects.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Untyped interface indexer, reachable only through an IList reference, that accepts any
        ''' object. Anything stored this way must still be an OcrEngineResultTable for the typed
        ''' indexer to read it back.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return Me.m_Objects.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.m_Objects.Item(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Default typed indexer. CType in the getter throws InvalidCastException when the slot
        ''' holds something other than an OcrEngineResultTable. An index outside 0 to Count - 1
        ''' raises ArgumentOutOfRangeException from the ArrayList.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As OcrEngineResultTable
            Get
                Return CType(Me.m_Objects(index), OcrEngineResultTable)
            End Get
            Set(ByVal Value As OcrEngineResultTable)
                Me.m_Objects(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            Me.m_Objects.RemoveAt(index)
        End Sub

        ''' <summary>
        ''' Each Private IList_* member pairs with a Public Overloads typed one; both call the same
        ''' ArrayList method, so the typed overload only adds compile-time type checking.
        ''' </summary>
        Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            Me.m_Objects.Insert(index, value)
        End Sub

        Public Overloads Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultTable)
            Me.m_Objects.Insert(index, value)
        End Sub


        Private Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            Me.m_Objects.Remove(value)
        End Sub

        Public Overloads Sub Remove(ByVal value As OcrEngineResultTable)
            Me.m_Objects.Remove(value)
        End Sub

        Private Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return Me.m_Objects.Contains(value)
        End Function

        Public Overloads Function Contains(ByVal value As OcrEngineResultTable) As Boolean
            Return Me.m_Objects.Contains(value)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            Me.m_Objects.Clear()
        End Sub

        Private Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return Me.m_Objects.IndexOf(value)
        End Function

        Public Overloads Function IndexOf(ByVal value As OcrEngineResultTable) As Integer
            Return Me.m_Objects.IndexOf(value)
        End Function

        Private Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return Me.m_Objects.Add(value)
        End Function

        ''' <summary>
        ''' Returns the index at which the table was appended, which equals Count - 1 after the
        ''' call; the same table can be added more than once.
        ''' </summary>
        Public Overloads Function Add(ByVal value As OcrEngineResultTable) As Integer
            Return Me.m_Objects.Add(value)
        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return Me.m_Objects.IsFixedSize
            End Get
        End Property
#End Region

#End Region '-- Ilist Methods

#Region "ICollection Methods"
#Region " Public Methods "
        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return Me.m_Objects.IsSynchronized
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return Me.m_Objects.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies items in list order into array starting at index; the array must have room from
        ''' index onward or the ArrayList throws.
        ''' </summary>
        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            Me.m_Objects.CopyTo(array, index)
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return Me.m_Objects.SyncRoot
            End Get
        End Property
#End Region


#End Region '-- Collection Methods

#Region "IEnumerable Methods"

#Region " Public Methods "
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.m_Objects.GetEnumerator()
        End Function
#End Region

#End Region '-- IEnumerable Methods

#Region " Private Members "
        ''' <summary>
        ''' Sole storage, for which IsReadOnly, IsFixedSize and IsSynchronized all report False.
        ''' SyncRoot is the list's own lock object for callers that need to synchronize.
        ''' </summary>
        Private m_Objects As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region
    End Class
End Namespace
