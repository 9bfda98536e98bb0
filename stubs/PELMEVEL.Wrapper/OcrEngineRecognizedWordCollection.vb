' Stand-in copy (PELMEVEL.Wrapper) of 016 WebScan/OcrResults/OcrEngineRecognizedWordCollection.vb, in namespace PELMEVEL.OcrResults.
Option Strict On
Option Explicit On

Imports System.Collections

Namespace OcrResults
''' <summary>
''' Serializable typed list of recognized words over one ArrayList. The private IList members accept
''' any object, which the typed indexer later fails to cast.
''' </summary>
<Serializable()> Public Class OcrEngineRecognizedWordCollection
    Implements IList

    Dim mo_List As ArrayList
    Public Sub New()
        Me.mo_List = New ArrayList
    End Sub

    ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return Me.mo_List.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' The IList indexer is private so callers see the typed default indexer. Through an IList
    ''' reference it stores any object without a type check.
    ''' </summary>
    Private Property Item1(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Me.mo_List(index)
        End Get
        Set(ByVal Value As Object)
            Me.mo_List(index) = Value
        End Set
    End Property

    ' Default property.
    Default Public Property Item(ByVal index As Integer) As OcrEngineRecognizedWord
        Get
            Return CType(Me.mo_List(index), OcrEngineRecognizedWord)
        End Get
        Set(ByVal Value As OcrEngineRecognizedWord)
            Me.mo_List(index) = Value
        End Set
    End Property

    Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        Me.mo_List.RemoveAt(index)
    End Sub

    Private Sub Insert1(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        Me.mo_List.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineRecognizedWord)
        Me.mo_List.Insert(index, value)
    End Sub

    Private Sub Remove1(ByVal value As Object) Implements System.Collections.IList.Remove
        Me.mo_List.Remove(value)
    End Sub

    Public Sub Remove(ByVal value As OcrEngineRecognizedWord)
        Me.mo_List.Remove(value)
    End Sub

    Private Function Contains1(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Me.mo_List.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrEngineRecognizedWord) As Boolean
        Return Me.mo_List.Contains(value)
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        Me.mo_List.Clear()
    End Sub

    Private Function IndexOf1(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return Me.mo_List.IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As OcrEngineRecognizedWord) As Integer
        Return Me.mo_List.IndexOf(value)
    End Function

    Private Function Add1(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Me.mo_List.Add(value)
    End Function

    Public Function Add(ByVal value As OcrEngineRecognizedWord) As Integer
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
    ''' ArrayList.CopyTo checks the whole target range before copying, so a target that is too small
    ''' receives nothing.
    ''' </summary>
    Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        Me.mo_List.CopyTo(array, index)
    End Sub

    ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me.mo_List.SyncRoot
        End Get
    End Property


    ''' <summary>
    ''' Returns the ArrayList enumerator, so changing the collection while enumerating throws
    ''' InvalidOperationException.
    ''' </summary>
    Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.mo_List.GetEnumerator
    End Function

End Class
End Namespace
