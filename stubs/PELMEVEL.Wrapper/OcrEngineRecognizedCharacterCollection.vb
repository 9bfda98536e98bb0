' Stand-in copy (PELMEVEL.Wrapper) of 016 WebScan/OcrResults/OcrEngineRecognizedCharacterCollection.vb, in namespace PELMEVEL.OcrResults.
Option Strict On
Option Explicit On

Imports System.Collections

Namespace OcrResults
''' <summary>
''' Typed list of recognized characters over one ArrayList. The typed members and the private IList
''' members share that list, so an object added through an IList reference is later cast by the
''' typed indexer, which throws InvalidCastException for other types.
''' </summary>
<Serializable()> Public Class OcrEngineRecognizedCharacterCollection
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

    'Default property.
    Default Public Property Item(ByVal index As Integer) As OcrEngineRecognizedCharacter
        Get
            Return CType(Me.mo_List(index), OcrEngineRecognizedCharacter)
        End Get
        Set(ByVal Value As OcrEngineRecognizedCharacter)
            Me.mo_List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes items off the front one at a time until the list is empty. The end state is the same
    ''' as Clear, but every RemoveAt shifts the remaining items down.
    ''' </summary>
    Public Sub RemoveAll()
        Do While (Me.Count > 0)
            Me.RemoveAt(0)
        Loop
    End Sub

    Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        Me.mo_List.RemoveAt(index)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineRecognizedCharacter)
        Me.mo_List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As OcrEngineRecognizedCharacter)
        Me.mo_List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As OcrEngineRecognizedCharacter) As Boolean
        Return Me.mo_List.Contains(value)
    End Function

    Public Sub Clear() Implements System.Collections.IList.Clear
        Me.mo_List.Clear()
    End Sub

    Public Function IndexOf(ByVal value As OcrEngineRecognizedCharacter) As Integer
        Return Me.mo_List.IndexOf(value)
    End Function

    Public Function Add(ByVal value As OcrEngineRecognizedCharacter) As Integer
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


#Region "IList Interface"

    ''' <summary>
    ''' The IList indexer is private so callers see the typed default indexer. Through an IList
    ''' reference it stores any object without a type check.
    ''' </summary>
    Private Property Item1(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return Me.mo_List(index)
        End Get
        Set(ByVal Value As Object)
            Me.mo_List(index) = Value
        End Set
    End Property

    Private Sub Insert1(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        Me.mo_List.Insert(index, value)
    End Sub

    Private Sub Remove1(ByVal value As Object) Implements System.Collections.IList.Remove
        Me.mo_List.Remove(value)
    End Sub

    Private Function Contains1(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Me.mo_List.Contains(value)
    End Function

    Private Function IndexOf1(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return Me.mo_List.IndexOf(value)
    End Function

    Private Function Add1(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return Me.mo_List.Add(value)
    End Function

#End Region

End Class
End Namespace
