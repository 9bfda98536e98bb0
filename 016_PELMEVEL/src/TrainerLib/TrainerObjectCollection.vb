' Keeps an ordered list of TrainerObject items in an ArrayList and exposes it through the
' non-generic IList, ICollection and IEnumerable interfaces. There are two ways in. The interface
' members pass objects straight to the ArrayList and compare them by equality. The typed Add,
' Contains and IndexOf match items by Name, ignoring case under the invariant culture. Only the
' typed Add refuses a second item with a name already present; IList.Add, both Insert methods and
' the Item setters store whatever they are given.
Option Strict On
Option Explicit On


Namespace TrainerLib
    
    Public Class TrainerObjectCollection
        Implements System.Collections.IList
        Implements System.Collections.ICollection
        Implements System.Collections.IEnumerable
        
        ''' <summary>
        ''' Friend, so code elsewhere in the assembly can change the list directly without the name
        ''' check that Add applies.
        ''' </summary>
        Friend m_Objects As ArrayList = New ArrayList
        
        ''' <summary>
        ''' Scans in list order and returns the first item whose name matches regardless of case, or
        ''' Nothing; for example "total" finds an item named "Total". The loop casts each element to
        ''' TrainerObject, so every stored element must be one.
        ''' </summary>
        Function FindByName(ByVal strFieldName As String) As TrainerObject
            Dim e As TrainerObject
            For Each e In m_Objects
                If String.Compare(e.Name, strFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Return e
                End If
            Next
            Return Nothing
        End Function
        
        Friend Function GetObjectIndex(ByVal strFieldName As String) As Integer
            Dim e As TrainerObject
            ' The counter starts at -1 and is raised before each compare, so the first item
            ' reports 0; for [A, B, C], "b" gives 1, and a name not present gives -1.
            Dim i As Integer = -1
            For Each e In m_Objects
                i += 1
                If String.Compare(e.Name, strFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Return i
                End If
            Next
            Return -1
        End Function
        
        #Region "IList Interface Implementation"
        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return m_Objects.IsReadOnly
            End Get
        End Property
        
        ''' <summary>
        ''' Untyped IList.Item; the Default Item below is the typed form, so coll(0) yields a
        ''' TrainerObject.
        ''' </summary>
        Private Property ListItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return m_Objects(index)
            End Get
            Set(ByVal Value As Object)
                m_Objects(index) = Value
            End Set
        End Property
        
        Default Public Property Item(ByVal index As Integer) As TrainerObject
            Get
                ' CType throws InvalidCastException if the element stored at index is not a
                ' TrainerObject.
                Return CType(m_Objects(index), TrainerObject)
            End Get
            Set(ByVal Value As TrainerObject)
                m_Objects(index) = Value
            End Set
        End Property
        
        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_Objects.RemoveAt(index)
        End Sub
        
        Private Sub InsertListItem(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_Objects.Insert(index, value)
        End Sub
        
        Public Sub Insert(ByVal index As Integer, ByVal value As TrainerObject)
            m_Objects.Insert(index, value)
        End Sub
        
        Private Sub RemoveListItem(ByVal value As Object) Implements System.Collections.IList.Remove
            m_Objects.Remove(value)
        End Sub
        
        Public Sub Remove(ByVal value As TrainerObject)
            m_Objects.Remove(value)
        End Sub
        
        ''' <summary>
        ''' ArrayList.Contains uses Equals, so this is by identity unless TrainerObject overrides
        ''' Equals, unlike the name-based Contains below.
        ''' </summary>
        Private Function ContainsListItem(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_Objects.Contains(value)
        End Function
        
        Public Function Contains(ByVal value As TrainerObject) As Boolean
            ' Matches by name, not by reference, so a different object with the same name returns
            ' True; value must not be Nothing because its Name is read.
            Return Not IsNothing(Me.FindByName(value.Name))
        End Function
        
        Public Sub Clear() Implements System.Collections.IList.Clear
            m_Objects.Clear()
        End Sub
        
        Private Function IndexOfListItem(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_Objects.IndexOf(value)
        End Function
        
        Friend Function IndexOf(ByVal value As TrainerObject) As Integer
            ' Name-based and Friend, so callers outside the assembly reach only the equality-based
            ' IList.IndexOf.
            Return Me.GetObjectIndex(value.Name)
        End Function
        
        Private Function AddListItem(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_Objects.Add(value)
        End Function
        
        Public Function Add(ByVal value As TrainerObject) As Integer
            ' Returns the existing item's index when the name is already present, so the result is
            ' a valid index either way; with "Amount" at 2, adding another "AMOUNT" returns 2 and
            ' Count stays the same.
            Dim ret As Integer = Me.GetObjectIndex(value.Name)
            If (ret = -1) Then
                ret = m_Objects.Add(value)
            End If
            Return ret
        End Function
        
        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return m_Objects.IsFixedSize
            End Get
        End Property
        
        #End Region
        
        #Region "ICollection Interface Implementation"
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
        End Sub
        
        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return m_Objects.SyncRoot
            End Get
        End Property
        #End Region
        
        #Region "IEnumerable Interface Implementation"
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Hands out the ArrayList's own enumerator, so changing the collection during a For
            ' Each makes the enumerator throw InvalidOperationException.
            Return m_Objects.GetEnumerator
        End Function
        #End Region
        
    End Class
End Namespace
