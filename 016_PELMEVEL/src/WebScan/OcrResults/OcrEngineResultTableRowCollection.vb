' A row list for an OCR result table over a private ArrayList, with typed public members and the
' Object-based IList members kept Private. Besides positional access, it searches rows by Number:
' Find returns a row and FindMaxRowNbr returns the largest number. Both scan the stored items one
' by one and cast each to OcrEngineResultTableRow, so an item of another type makes them throw.
Imports System.ComponentModel

Namespace WebScan.OcrResults
Public Class OcrEngineResultTableRowCollection
    Implements IList
    Private m_Objects As New ArrayList

    ''' <summary>
    ''' Returns the first row in list order whose Number equals iRowNbr, so among duplicate numbers
    ''' the earlier row wins; no match returns Nothing. The result is typed as
    ''' OcrEngineResultObject, so a caller needing row members must cast it.
    ''' </summary>
    Public Function Find(ByVal iRowNbr As Integer) As OcrEngineResultObject
        Dim obRow As OcrEngineResultTableRow
        For Each ob As Object In Me.m_Objects
            obRow = CType(ob, OcrEngineResultTableRow)
            If obRow.Number = iRowNbr Then
                Return obRow
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Scans all rows starting from 0, so an empty list, or one whose numbers are all 0 or below,
    ''' yields 0; rows numbered 1, 3 and 2 yield 3.
    ''' </summary>
    Public Function FindMaxRowNbr() As Integer
        Dim maxRowNbr As Integer = 0
        Dim obRow As OcrEngineResultTableRow
        For Each ob As Object In Me.m_Objects
            obRow = CType(ob, OcrEngineResultTableRow)
            If obRow.Number > maxRowNbr Then
                maxRowNbr = obRow.Number
            End If
        Next
        Return maxRowNbr
    End Function
    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return m_Objects.IsReadOnly
        End Get
    End Property
    Private Property ListItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_Objects(index)
        End Get
        Set(ByVal value As Object)
            m_Objects(index) = value
        End Set
    End Property
    ''' <summary>
    ''' The typed indexer; reading an item that is not a row throws InvalidCastException.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As OcrEngineResultTableRow
        Get
            Return CType(m_Objects(index), OcrEngineResultTableRow)
        End Get
        Set(ByVal value As OcrEngineResultTableRow)
            m_Objects(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Positions run from 0 to Count - 1; outside that range an exception is thrown.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub
    Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        m_Objects.Insert(index, value)
    End Sub
    ''' <summary>
    ''' Inserting at Count appends; the items at and after index move up one place.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultTableRow)
        m_Objects.Insert(index, value)
    End Sub
    Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        m_Objects.Remove(value)
    End Sub
    ''' <summary>
    ''' Only the first equal entry is removed; nothing happens if the row is missing.
    ''' </summary>
    Public Sub Remove(ByVal value As OcrEngineResultTableRow)
        m_Objects.Remove(value)
    End Sub
    Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return m_Objects.Contains(value)
    End Function
    Public Function Contains(ByVal value As OcrEngineResultTableRow) As Boolean
        Return m_Objects.Contains(value)
    End Function
    ''' <summary>
    ''' Empties the list; Find then returns Nothing and FindMaxRowNbr returns 0.
    ''' </summary>
    Public Sub Clear() Implements System.Collections.IList.Clear
        m_Objects.Clear()
    End Sub
    Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function
    ''' <summary>
    ''' -1 means the row is not stored.
    ''' </summary>
    Public Function IndexOf(ByVal value As OcrEngineResultTableRow) As Integer
        Return m_Objects.IndexOf(value)
    End Function
    Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return m_Objects.Add(value)
    End Function
    ''' <summary>
    ''' Duplicate rows are accepted; the returned value is the new item's index.
    ''' </summary>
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
    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        m_Objects.CopyTo(array, index)
    End Sub
    ''' <summary>
    ''' A lock object for callers that share the list across threads, since the underlying ArrayList
    ''' is not synchronized.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return m_Objects.SyncRoot
        End Get
    End Property
    ''' <summary>
    ''' Enumerates in stored order as shaped by Add, Insert and RemoveAt; changing the list mid-loop
    ''' makes the enumerator throw.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator()
    End Function
End Class
End Namespace
