' Stand-in copy (PELMEVEL.Wrapper) of 016 WebScan/OcrResults/OcrEngineDocumentPageCollection.vb, in namespace PELMEVEL.OcrResults.
Imports System
Imports System.Collections

Namespace OcrResults
	''' <summary>
	''' Typed wrapper over an ArrayList of OcrEngineDocumentPage. Serializing this list also
	''' serializes the stored pages, so each page must be serializable.
	''' </summary>
	<Serializable()> _
	Public Class OcrEngineDocumentPageCollection
		Implements IList
        Private m_Pages As ArrayList

		Public Sub New()
            m_Pages = New ArrayList
		End Sub


		Public ReadOnly Property IsReadOnly As Boolean Implements IList.IsReadOnly
			Get
				Return m_Pages.IsReadOnly
			End Get
		End Property

		''' <summary>
		''' The untyped IList members accept any object. A non-page stored this way makes the typed
		''' Item getter throw InvalidCastException.
		''' </summary>
		Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
			Get
				Return m_Pages(index)
			End Get
			Set(ByVal Value As Object)
                m_Pages(index) = Value
			End Set
		End Property

		Default Public Property Item(ByVal index As Integer) As OcrEngineDocumentPage
			Get
                Return DirectCast(m_Pages(index), OcrEngineDocumentPage)
			End Get
			Set(ByVal Value As OcrEngineDocumentPage)
                m_Pages(index) = Value
			End Set
		End Property

		Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            m_Pages.RemoveAt(index)
		End Sub

		Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            m_Pages.Insert(index, value)
		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineDocumentPage)
            m_Pages.Insert(index, value)
		End Sub

		Private Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            m_Pages.Remove(value)
		End Sub

		Public Sub Remove(ByVal value As OcrEngineDocumentPage)
            m_Pages.Remove(value)
		End Sub

		Private Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
			Return m_Pages.Contains(value)
		End Function

		''' <summary>
		''' Contains, IndexOf and Remove match through Equals, which is reference equality unless
		''' OcrEngineDocumentPage overrides it.
		''' </summary>
		Public Function Contains(ByVal value As OcrEngineDocumentPage) As Boolean
			Return m_Pages.Contains(value)
		End Function

		Public Sub Clear() Implements IList.Clear
            m_Pages.Clear()
		End Sub

		Private Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
			Return m_Pages.IndexOf(value)
		End Function

		Public Function IndexOf(ByVal value As OcrEngineDocumentPage) As Integer
			Return m_Pages.IndexOf(value)
		End Function

		Private Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
			Return m_Pages.Add(value)
		End Function

		Public Function Add(ByVal value As OcrEngineDocumentPage) As Integer
			Return m_Pages.Add(value)
		End Function

		Public ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
			Get
				Return m_Pages.IsFixedSize
			End Get
		End Property

		Public ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
			Get
				Return m_Pages.IsSynchronized
			End Get
		End Property

		Public ReadOnly Property Count As Integer Implements ICollection.Count
			Get
				Return m_Pages.Count
			End Get
		End Property

		Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            m_Pages.CopyTo(array, index)
		End Sub

		Public ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
			Get
                Return m_Pages.SyncRoot
			End Get
		End Property

		''' <summary>
		''' Enumerates the live list, so adding or removing pages inside a For Each makes the
		''' ArrayList enumerator throw InvalidOperationException.
		''' </summary>
		Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Pages.GetEnumerator()
		End Function

	End Class
End Namespace
