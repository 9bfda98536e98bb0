' Holds an OCR result table as a pair of row and column collections, along with a collection of
' suspect characters. All three are serializable wrappers around an ArrayList. Each collection
' implements IList with private Object-typed members and exposes public overloads typed to its
' element, so code using the class type sees only the typed members. Rows are looked up by their
' Number, and columns by case-insensitive Name.
Option Strict On
Option Explicit On 



Namespace OcrResults
''' <summary>
''' Both collections are created once in the constructor and exposed only through read-only
''' properties. Callers can change their contents but cannot replace them, and neither is ever
''' Nothing.
''' </summary>
<Serializable()> _
Public Class OcrEngineResultTable
    Inherits OcrEngineResultObject

    Private m_TableRows As OcrEngineResultTableRowCollection
    Private m_TableColumns As OcrEngineResultTableColumnCollection

    Public Sub New()
        m_TableRows = New OcrEngineResultTableRowCollection
        m_TableColumns = New OcrEngineResultTableColumnCollection
    End Sub

    ''' <summary>
    ''' Returns the same instance on every call, so changes made through it persist in the table.
    ''' </summary>
    Public ReadOnly Property Columns() As OcrEngineResultTableColumnCollection
        Get
            Return m_TableColumns
        End Get
    End Property

    Public ReadOnly Property Rows() As OcrEngineResultTableRowCollection
        Get
            Return m_TableRows
        End Get
    End Property
End Class

''' <summary>
''' The IList members taking Object are private, so only code holding an IList reference can store
''' non-row objects. Find and FindMaxRowNbr cast every element to OcrEngineResultTableRow, so any
''' other element makes them throw.
''' </summary>
<Serializable()> _
Public Class OcrEngineResultTableRowCollection
    Implements IList, ICollection, IEnumerable

    Private m_Objects As ArrayList

    Public Sub New()
        m_Objects = New ArrayList
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first row whose Number equals iRowNbr, or Nothing if none does.
    ''' The result is typed as OcrEngineResultObject, so callers needing row members must cast it.
    ''' </summary>
    Public Function Find(ByVal iRowNbr As Integer) As OcrEngineResultObject
        Dim oObject As OcrEngineResultTableRow

        For Each oObject In m_Objects
            If oObject.Number = iRowNbr Then
                Return oObject
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Find the max rowNbr
    ''' </summary>
    ''' <returns>row number</returns>
    Public Function FindMaxRowNbr() As Integer
        ' Starting at 0 means an empty collection returns 0, and so does a collection whose
        ' numbers are all negative. For rows numbered 3, 7 and 5 the result is 7.
        Dim iMaxRowNbr As Integer = 0
        Dim oObject As OcrEngineResultTableRow

        For Each oObject In m_Objects
            If oObject.Number > iMaxRowNbr Then
                iMaxRowNbr = oObject.Number
            End If
        Next
        Return iMaxRowNbr
    End Function

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return m_Objects.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Explicit IList indexer kept private; its setter accepts any object.
    ''' </summary>
    Private Property IListItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_Objects.Item(index)
        End Get
        Set(ByVal Value As Object)
            m_Objects.Item(index) = Value
        End Set
    End Property


    ''' <summary>
    ''' Typed default indexer. An index outside 0 to Count-1 throws ArgumentOutOfRangeException from
    ''' the ArrayList.
    ''' </summary>
    Public Default Property Item(ByVal index As Integer) As OcrEngineResultTableRow
        Get
            Return CType(m_Objects.Item(index), OcrEngineResultTableRow)
        End Get
        Set(ByVal Value As OcrEngineResultTableRow)
            m_Objects.Item(index) = Value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Private Object-typed IList.Insert; the public overload below restricts the argument to rows.
    ''' </summary>
    Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        m_Objects.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultTableRow)
        m_Objects.Insert(index, value)
    End Sub
    Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        m_Objects.Remove(value)
    End Sub
    Public Sub Remove(ByVal value As OcrEngineResultTableRow)
        m_Objects.Remove(value)
    End Sub

    Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return m_Objects.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrEngineResultTableRow) As Boolean
        Return m_Objects.Contains(value)
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        m_Objects.Clear()
    End Sub

    Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As OcrEngineResultTableRow) As Integer
        Return m_Objects.IndexOf(value)
    End Function

    ''' <summary>
    ''' Returns the index at which the value was stored, as ArrayList.Add does.
    ''' </summary>
    Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return m_Objects.Add(value)
    End Function
    Public Function Add(ByVal value As OcrEngineResultTableRow) As Integer
        Return m_Objects.Add(value)
    End Function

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

    ''' <summary>
    ''' Delegates to ArrayList.CopyTo, which checks that the array is large enough and has a
    ''' compatible element type.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        m_Objects.CopyTo(array, index)
    End Sub
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return m_Objects.SyncRoot
        End Get
    End Property

    ''' <summary>
    ''' Hands out the ArrayList enumerator, so changing the collection during a For Each throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator
    End Function
End Class

''' <summary>
''' Same wrapper shape as the row collection, but for columns. Find casts every element to
''' OcrEngineResultTableColumn, so only columns should be stored in it.
''' </summary>
<Serializable()> _
Public Class OcrEngineResultTableColumnCollection
    Implements IList, ICollection, IEnumerable

    Private m_Objects As ArrayList

    Public Sub New()
        m_Objects = New ArrayList
    End Sub


    ''' <summary>
    ''' Returns the first column whose Name matches sName ignoring case, using String.Compare with
    ''' ignoreCase True, or Nothing if none matches. For example, "amount" finds a column named
    ''' "Amount".
    ''' </summary>
    Public Function Find(ByVal sName As String) As OcrEngineResultTableColumn
        Dim oObject As OcrEngineResultTableColumn

        For Each oObject In m_Objects
            If String.Compare(oObject.Name, sName, True) = 0 Then
                Return oObject
            End If
        Next
        Return Nothing
    End Function

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return m_Objects.IsReadOnly
        End Get
    End Property

    Private Property IListItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_Objects.Item(index)
        End Get
        Set(ByVal Value As Object)
            m_Objects.Item(index) = Value
        End Set
    End Property


    ''' <summary>
    ''' Typed default indexer; out-of-range indexes throw from the ArrayList.
    ''' </summary>
    Public Default Property Item(ByVal index As Integer) As OcrEngineResultTableColumn
        Get
            Return CType(m_Objects.Item(index), OcrEngineResultTableColumn)
        End Get
        Set(ByVal Value As OcrEngineResultTableColumn)
            m_Objects.Item(index) = Value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub

    Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        m_Objects.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultTableColumn)
        m_Objects.Insert(index, value)
    End Sub
    Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        m_Objects.Remove(value)
    End Sub
    Public Sub Remove(ByVal value As OcrEngineResultTableColumn)
        m_Objects.Remove(value)
    End Sub

    Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return m_Objects.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrEngineResultTableColumn) As Boolean
        Return m_Objects.Contains(value)
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        m_Objects.Clear()
    End Sub

    Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As OcrEngineResultTableColumn) As Integer
        Return m_Objects.IndexOf(value)
    End Function

    Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return m_Objects.Add(value)
    End Function
    Public Function Add(ByVal value As OcrEngineResultTableColumn) As Integer
        Return m_Objects.Add(value)
    End Function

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

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator
    End Function
End Class

''' <summary>
''' Friend collection of suspect characters, usable only inside this assembly. Its list is created
''' by the field initializer, so it exists even without an explicit constructor.
''' </summary>
<Serializable()> _
Friend Class OcrEngineResultSuspectCharCollection
    Implements IList, ICollection, IEnumerable

    Private m_Suspects As New ArrayList
    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return m_Suspects.IsReadOnly
        End Get
    End Property

    Private Property IListItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_Suspects.Item(index)
        End Get
        Set(ByVal Value As Object)
            m_Suspects.Item(index) = Value
        End Set
    End Property


    Public Default Property Item(ByVal index As Integer) As OcrEngineResultSuspectChar
        Get
            Return CType(m_Suspects.Item(index), OcrEngineResultSuspectChar)
        End Get
        Set(ByVal Value As OcrEngineResultSuspectChar)
            m_Suspects.Item(index) = Value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        m_Suspects.RemoveAt(index)
    End Sub

    Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        m_Suspects.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultSuspectChar)
        m_Suspects.Insert(index, value)
    End Sub
    Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        m_Suspects.Remove(value)
    End Sub
    Public Sub Remove(ByVal value As OcrEngineResultSuspectChar)
        m_Suspects.Remove(value)
    End Sub

    Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return m_Suspects.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrEngineResultSuspectChar) As Boolean
        Return m_Suspects.Contains(value)
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        m_Suspects.Clear()
    End Sub

    ''' <summary>
    ''' Named differently from the public IndexOf because both take Object, and two members with the
    ''' same name and signature cannot coexist.
    ''' </summary>
    Private Function IListIndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return m_Suspects.IndexOf(value)
    End Function

    ''' <summary>
    ''' Unlike the other collections' IndexOf, this public overload takes Object rather than the
    ''' element type.
    ''' </summary>
    Public Function IndexOf(ByVal value As Object) As Integer
        Return m_Suspects.IndexOf(value)
    End Function

    Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return m_Suspects.Add(value)
    End Function
    Public Function Add(ByVal value As OcrEngineResultSuspectChar) As Integer
        Return m_Suspects.Add(value)
    End Function

    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return m_Suspects.IsFixedSize
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return m_Suspects.IsSynchronized
        End Get
    End Property
    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return m_Suspects.Count
        End Get
    End Property

    ''' <summary>
    ''' Copies element by element with SetValue instead of delegating to ArrayList.CopyTo. For
    ''' example, index 2 with three suspects fills positions 2, 3 and 4. An array too short for that
    ''' throws partway through, and a non-suspect element throws when cast to the loop variable's
    ''' type.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        Dim oScriptObject As OcrEngineResultSuspectChar
        Dim nIndex As Integer
        nIndex = index
        For Each oScriptObject In m_Suspects
            array.SetValue(oScriptObject, nIndex)
            nIndex += 1
        Next
    End Sub
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return m_Suspects.SyncRoot
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_Suspects.GetEnumerator
    End Function
End Class

End Namespace
