' Holds AmountField objects in an ArrayList behind IList, ICollection and IEnumerable. The public
' typed members compare fields by their Amount value. The private explicit IList members defer to
' ArrayList, which compares by object equality. As a result, the typed Insert refuses an amount
' that is already present, while Add and IList.Insert accept duplicates.
Namespace InvoiceLib

Friend Class AmountFieldCollection
      Implements IList, ICollection, IEnumerable

      ''' <summary>
      ''' The only storage. It is untyped, so IList.Add or IList.Insert can store objects that make
      ''' the AmountField loops below throw InvalidCastException.
      ''' </summary>
      Private m_Objects As New ArrayList

      ''' <summary>
      ''' Returns the first field whose Amount equals val, or Nothing when none does.
      ''' </summary>
      Public Function Find(ByVal val As String) As AmountField
            For Each field As AmountField In m_Objects
                  If field.Amount = val Then
                        Return field
                  End If
            Next
            Return Nothing
      End Function

      ''' <summary>
      ''' Returns the zero-based index of the first matching Amount, or -1 when none matches.
      ''' </summary>
      Public Function FindRow(ByVal val As String) As Integer
            For row As Integer = 0 To m_Objects.Count - 1
                  Dim field As AmountField = DirectCast(m_Objects(row), AmountField)
                  If field.Amount = val Then
                        Return row
                  End If
            Next
            Return -1
      End Function

      Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                  Return m_Objects.IsReadOnly
            End Get
      End Property

      ''' <summary>
      ''' Reachable only through an IList reference. It stores any object without a type check.
      ''' </summary>
      Private Property IListItem(ByVal index As Integer) As Object Implements IList.Item
            Get
                  Return m_Objects(index)
            End Get
            Set(ByVal value As Object)
                  m_Objects(index) = value
            End Set
      End Property

      Default Public Property Item(ByVal index As Integer) As AmountField
            Get
                  Return DirectCast(m_Objects(index), AmountField)
            End Get
            Set(ByVal value As AmountField)
                  m_Objects(index) = value
            End Set
      End Property

      Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            m_Objects.RemoveAt(index)
      End Sub

      Private Sub IListInsert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            m_Objects.Insert(index, value)
      End Sub

      ''' <summary>
      ''' Silently drops a value whose Amount is already in the list. Add does no such check.
      ''' </summary>
      Public Sub Insert(ByVal index As Integer, ByVal value As AmountField)
            If Not Contains(value) Then
                  m_Objects.Insert(index, value)
            End If
      End Sub

      Private Sub IListRemove(ByVal value As Object) Implements IList.Remove
            m_Objects.Remove(value)
      End Sub

      ''' <summary>
      ''' Removes only the first field with an equal Amount. Returning at once also stops the loop
      ''' from enumerating the ArrayList after it changes, which would throw.
      ''' </summary>
      Public Sub Remove(ByVal value As AmountField)
            For Each field As AmountField In m_Objects
                  If field.Amount = value.Amount Then
                        m_Objects.Remove(field)
                        Return
                  End If
            Next
      End Sub

      ''' <summary>
      ''' Uses ArrayList equality, so two different objects with the same Amount count as absent
      ''' here but present in the typed Contains.
      ''' </summary>
      Private Function IListContains(ByVal value As Object) As Boolean Implements IList.Contains
            Return m_Objects.Contains(value)
      End Function

      Public Function Contains(ByVal value As AmountField) As Boolean
            For Each field As AmountField In m_Objects
                  If field.Amount = value.Amount Then
                        Return True
                  End If
            Next
            Return False
      End Function

      Public Sub Clear() Implements IList.Clear
            m_Objects.Clear()
      End Sub

      Private Function IListIndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return m_Objects.IndexOf(value)
      End Function

      ''' <summary>
      ''' The counter starts at -1 and is incremented before each test, so a match on the first
      ''' element returns 0. The result equals FindRow(value.Amount).
      ''' </summary>
      Public Function IndexOf(ByVal value As AmountField) As Integer
            Dim position As Integer = -1
            For Each field As AmountField In m_Objects
                  position += 1
                  If field.Amount = value.Amount Then
                        Return position
                  End If
            Next
            Return -1
      End Function

      Private Function IListAdd(ByVal value As Object) As Integer Implements IList.Add
            Return m_Objects.Add(value)
      End Function

      Public Function Add(ByVal value As AmountField) As Integer
            Return m_Objects.Add(value)
      End Function

      Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                  Return m_Objects.IsFixedSize
            End Get
      End Property

      Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                  Return m_Objects.IsSynchronized
            End Get
      End Property

      Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                  Return m_Objects.Count
            End Get
      End Property

      ''' <summary>
      ''' Writes the items from index onward. Array.SetValue throws if the target array runs out of
      ''' room or cannot hold AmountField.
      ''' </summary>
      Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            Dim position As Integer = index
            For Each field As AmountField In m_Objects
                  array.SetValue(field, position)
                  position += 1
            Next
      End Sub

      Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                  Return m_Objects.SyncRoot
            End Get
      End Property

      Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Objects.GetEnumerator()
      End Function

End Class

End Namespace
