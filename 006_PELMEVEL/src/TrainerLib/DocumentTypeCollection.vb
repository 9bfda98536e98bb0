Option Strict Off
Option Explicit On

Namespace TrainerLib
    ''' <summary>
    ''' Typed list of DocumentType held in an ArrayList. The typed Find, Contains and Remove match
    ''' on TemplateXmlFile ignoring case. The IList members and IndexOf match the object itself, so
    ''' the two kinds of lookup can disagree for the same value.
    ''' </summary>
    Public Class DocumentTypeCollection
        Implements IList
        Implements ICollection
        Implements IEnumerable

#Region " IList implementation "

        Private m_Objects As ArrayList

        ''' <summary>
        ''' Creates a new collection object
        ''' </summary>
        Public Sub New()
            m_Objects = New ArrayList
        End Sub

        ''' <summary>
        ''' Returns the first entry whose TemplateXmlFile equals sValue ignoring case, or Nothing
        ''' when none does. Add takes duplicates, so a later entry with the same file name is never
        ''' returned here.
        ''' </summary>
        Public Function Find(ByVal sValue As String) As DocumentType
            Dim oModel As DocumentType
            ' Every stored item must be a DocumentType. Any other object added through IList.Add
            ' or IList.Insert makes this loop throw InvalidCastException.
            For Each oModel In m_Objects
                If String.Compare(oModel.TemplateXmlFile, sValue, True) = 0 Then
                    Return oModel
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Gets an indication whether the collection is a read only collection.
        ''' </summary>
        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                ' Always False for the ArrayList created in New, so items can be added and removed
                ' freely.
                Return m_Objects.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Sets the element at a specified index.
        ''' </summary>
        ''' <param name="index">The zero-based index of the element to get or set.</param>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                ' Hands back whatever was stored, including objects that are not a DocumentType.
                Return m_Objects(index)
            End Get
            Set(ByVal Value As Object)
                m_Objects(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Sets the element at a specified index.
        ''' <para>
        ''' <b>In C# this property is the indexer of the class.</b>
        ''' </para>
        ''' </summary>
        ''' <param name="index">The zero-based index of the element to get or set.</param>
        Public Default Property Item(ByVal index As Integer) As DocumentType
            Get
                ' Throws InvalidCastException when the slot holds an object stored through the
                ' untyped IList members.
                Return CType(m_Objects.Item(index), DocumentType)
            End Get
            Set(ByVal Value As DocumentType)
                m_Objects(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Removes the element at the specified index of the collection.
        ''' </summary>
        ''' <param name="index">The zero-based index of the element to remove.</param>
        Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            m_Objects.RemoveAt(index)
        End Sub

        ''' <summary>
        ''' Inserts the element at the specified index of the collection.
        ''' </summary>
        ''' <param name="index">The zero-based index at which value should be inserted.</param>
        ''' <param name="value">The object to insert into the collection.</param>
        Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            ' Accepts any object, unlike the typed Insert.
            m_Objects.Insert(index, value)
        End Sub

        ''' <summary>
        ''' Inserts the element at the specified index of the collection.
        ''' </summary>
        ''' <param name="index">The zero-based index at which value should be inserted.</param>
        ''' <param name="value">The object to insert into the collection.</param>
        Public Sub Insert(ByVal index As Integer, ByVal value As DocumentType)
            m_Objects.Insert(index, value)
        End Sub

        ''' <summary>
        ''' Removes the first occurrence of the element from the collection.
        ''' </summary>
        ''' <param name="value">The object to remove from the collection.</param>
        Private Sub Remove(ByVal value As Object) Implements IList.Remove
            m_Objects.Remove(value)
        End Sub

        ''' <summary>
        ''' Removes the first occurrence of the element from the collection.
        ''' </summary>
        ''' <param name="value">The object to remove from the collection.</param>
        Public Sub Remove(ByVal value As DocumentType)
            ' Removes only the first entry sharing value's TemplateXmlFile, which may be a
            ' different object from value. value must not be Nothing.
            Dim oModel As DocumentType
            For Each oModel In m_Objects
                If String.Compare(oModel.TemplateXmlFile, value.TemplateXmlFile, True) = 0 Then
                    m_Objects.Remove(oModel)
                    ' The early return is needed: going on with the For Each after the ArrayList
                    ' changed throws InvalidOperationException.
                    Return
                End If
            Next
        End Sub

        ''' <summary>
        ''' Checks the existence of the element in the collection.
        ''' </summary>
        ''' <param name="value">The object to locate in the collection.</param>
        Private Function Contains(ByVal value As Object) As Boolean Implements IList.Contains
            ' Matches by the object's Equals, not by file name.
            Return m_Objects.Contains(value)
        End Function

        ''' <summary>
        ''' Checks the existence of the element in the collection.
        ''' </summary>
        ''' <param name="value">The object to locate in the collection.</param>
        Public Function Contains(ByVal value As DocumentType) As Boolean
            ' True when any entry has the same file name, even if value itself was never added.
            ' value must not be Nothing.
            Dim oModel As DocumentType
            For Each oModel In m_Objects
                If String.Compare(oModel.TemplateXmlFile, value.TemplateXmlFile, True) = 0 Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Removes all elements from the collection.
        ''' </summary>
        Public Sub Clear() Implements IList.Clear
            m_Objects.Clear()
        End Sub

        ''' <summary>
        ''' Returns the zero-based index of the first occurrence of the element in the collection.
        ''' </summary>
        ''' <param name="value">The object to locate in the collection.</param>
        Private Function IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return m_Objects.IndexOf(value)
        End Function

        ''' <summary>
        ''' Returns the zero-based index of the first occurrence of the element in the collection.
        ''' </summary>
        ''' <param name="value">The object to locate in the collection.</param>
        Friend Function IndexOf(ByVal value As DocumentType) As Integer
            ' Matches by Equals, not by TemplateXmlFile, so it can give -1 while Contains gives
            ' True.
            Return m_Objects.IndexOf(value)
        End Function

        ''' <summary>
        ''' Adds an element to the collection, and returns the index
        ''' in the collection where it has been added.
        ''' </summary>
        ''' <param name="value">The object to add to the collection.</param>
        Private Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            ' Bypasses the DocumentType typing, so later typed reads of this item can fail.
            Return m_Objects.Add(value)
        End Function

        ''' <summary>
        ''' Adds an element to the collection, and returns the index
        ''' in the collection where it has been added.
        ''' </summary>
        ''' <param name="value">The object to add to the collection.</param>
        Public Function Add(ByVal value As DocumentType) As Integer
            Return m_Objects.Add(value)
        End Function

#End Region

#Region " ICollection implementation "

        ''' <summary>
        ''' Gets an indication whether the collection has a fixed size.
        ''' </summary>
        Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                ' Always False for the ArrayList created in New.
                Return m_Objects.IsFixedSize
            End Get
        End Property

        ''' <summary>
        ''' Gets an indication whether the collection is synchronized.
        ''' </summary>
        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                Return m_Objects.IsSynchronized
            End Get
        End Property

        ''' <summary>
        ''' Returns the number of elements in the collection.
        ''' </summary>
        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return m_Objects.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies the collection to a one-dimension array.
        ''' </summary>
        ''' <param name="array">The target array.</param>
        ''' <param name="index">The starting index.</param>
        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
            ' Copies entries in list order starting at index in the target array.
            m_Objects.CopyTo(array, index)
        End Sub

        ''' <summary>
        ''' Returns an object that be used to synchronize the collection.
        ''' </summary>
        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return m_Objects.SyncRoot
            End Get
        End Property

#End Region

#Region " IEnumerable implementation "

        ''' <summary>
        ''' Returns an enumerator that can iterate through the collection.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return m_Objects.GetEnumerator
        End Function

#End Region

    End Class


End Namespace
