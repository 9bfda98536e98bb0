' Keeps template documents in a private ArrayList and finds one by its document name. Typed public
' members forward to the ArrayList, and the Object-typed IList members are private explicit
' implementations. Objects that are not documents can only get in through an IList reference, and
' Find and the typed indexer then throw InvalidCastException on them.
Namespace WebScan.TemplateManagement

    Public Class OcrTemplateDocumentCollection
        Implements IList

        ''' <summary>
        ''' Never reassigned, so the collection is never read-only or fixed-size.
        ''' </summary>
        Private m_al As ArrayList = New ArrayList()

        Public Function Find(ByVal strDocName As String) As OcrTemplateDocument

            ' Compares TemplateDocumentProperties.Document.Name ignoring case, in list order. The
            ' first match wins and Nothing is returned when none matches, so "invoice" finds a
            ' document named "Invoice".
            For Each ft As OcrTemplateDocument In m_al
                If String.Compare(ft.TemplateDocumentProperties.Document.Name, strDocName, True) = 0 Then
                    Return ft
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
        ''' Interface indexer typed as Object, so no element type check happens on set.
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
        ''' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException; the getter casts the
        ''' stored item.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As OcrTemplateDocument
            Get
                Return CType(m_al(index), OcrTemplateDocument)
            End Get
            Set(ByVal Value As OcrTemplateDocument)
                m_al(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Later items shift down by one, so any index taken before the call becomes stale.
        ''' </summary>
        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_al.RemoveAt(index)
        End Sub

        Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_al.Insert(index, value)
        End Sub

        ''' <summary>
        ''' An index equal to Count appends; items at or after index move up by one.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateDocument)
            m_al.Insert(index, value)
        End Sub

        Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_al.Remove(value)
        End Sub

        ''' <summary>
        ''' Only the first equal entry is removed; an absent document is ignored.
        ''' </summary>
        Public Sub Remove(ByVal value As OcrTemplateDocument)
            m_al.Remove(value)
        End Sub

        Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_al.Contains(value)
        End Function

        Public Function Contains(ByVal value As OcrTemplateDocument) As Boolean
            Return m_al.Contains(value)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            m_al.Clear()
        End Sub

        Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_al.IndexOf(value)
        End Function

        ''' <summary>
        ''' Returns -1 if the document is not held.
        ''' </summary>
        Public Function IndexOf(ByVal value As OcrTemplateDocument) As Integer
            Return m_al.IndexOf(value)
        End Function

        Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_al.Add(value)
        End Function

        ''' <summary>
        ''' Returns the index of the appended document, equal to the old Count.
        ''' </summary>
        Public Function Add(ByVal value As OcrTemplateDocument) As Integer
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
        ''' The target array needs room for Count items starting at index.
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

        ''' <summary>
        ''' The enumerator is the ArrayList's own, so changing the list during a For Each makes the
        ''' next step throw InvalidOperationException.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return m_al.GetEnumerator()
        End Function

#End Region

    End Class
End Namespace
