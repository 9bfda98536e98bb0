' Assembly-internal list of suspect characters wrapping a private ArrayList, with typed public
' members for callers and private untyped members that satisfy IList. Everything delegates to the
' ArrayList except CopyTo. CopyTo copies element by element through a typed loop instead of
' calling ArrayList.CopyTo.
Option Strict On
Option Explicit On

Imports System.Collections

Namespace WebScan.OcrResults
Friend Class OcrEngineResultSuspectCharCollection
    Implements IList

    ''' <summary>
    ''' Created by the field initializer because the class has no constructor; no member replaces
    ''' it.
    ''' </summary>
    Private mo_List As ArrayList = New ArrayList()


    ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return Me.mo_List.IsReadOnly
        End Get
    End Property

    Private Property Item1(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Me.mo_List(index)
        End Get
        Set(ByVal Value As Object)
            Me.mo_List(index) = Value
        End Set
    End Property

    'Default property.
    Default Public Property Item(ByVal index As Integer) As OcrEngineResultSuspectChar
        Get
            ' Casts on read; an object of another type put in through the private IList members
            ' throws InvalidCastException here.
            Return CType(Me.mo_List(index), OcrEngineResultSuspectChar)
        End Get
        Set(ByVal Value As OcrEngineResultSuspectChar)
            Me.mo_List(index) = Value
        End Set
    End Property

    Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        Me.mo_List.RemoveAt(index)
    End Sub

    Private Sub Insert1(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        Me.mo_List.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultSuspectChar)
        Me.mo_List.Insert(index, value)
    End Sub

    Private Sub Remove1(ByVal value As Object) Implements System.Collections.IList.Remove
        Me.mo_List.Remove(value)
    End Sub

    Public Sub Remove(ByVal value As OcrEngineResultSuspectChar)
        Me.mo_List.Remove(value)
    End Sub

    Private Function Contains1(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Me.mo_List.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrEngineResultSuspectChar) As Boolean
        Return Me.mo_List.Contains(value)
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        Me.mo_List.Clear()
    End Sub

    Private Function IndexOf1(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return Me.mo_List.IndexOf(value)
    End Function

    ''' <summary>
    ''' Unlike its siblings this public IndexOf takes Object, so it accepts any value and returns -1
    ''' when the value is not in the list.
    ''' </summary>
    Public Function IndexOf(ByVal value As Object) As Integer
        Return Me.mo_List.IndexOf(value)
    End Function

    Private Function Add1(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Me.mo_List.Add(value)
    End Function

    Public Function Add(ByVal value As OcrEngineResultSuspectChar) As Integer
        Return Me.mo_List.Add(value)
    End Function

    ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return Me.mo_List.IsFixedSize
        End Get
    End Property

    ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return Me.mo_List.IsSynchronized
        End Get
    End Property

    ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return Me.mo_List.Count
        End Get
    End Property

    ''' <summary>
    ''' Writes each element into the target array starting at index; for example, two items with
    ''' index 5 go to slots 5 and 6. The For Each casts every element to OcrEngineResultSuspectChar,
    ''' so a foreign object in the list throws InvalidCastException partway through. SetValue throws
    ''' if the array is too short or of an incompatible type, and the slots written before that
    ''' point stay written.
    ''' </summary>
    Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        Dim iIndex As Integer = index
        For Each obSuspectChar As OcrEngineResultSuspectChar In Me.mo_List
            array.SetValue(obSuspectChar, iIndex)
            iIndex += 1
        Next
    End Sub

    ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me.mo_List.SyncRoot
        End Get
    End Property


    ''' <summary>
    ''' Returns the ArrayList's own enumerator, which throws InvalidOperationException if the list
    ''' changes during enumeration.
    ''' </summary>
    Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.mo_List.GetEnumerator
    End Function

End Class
End Namespace
