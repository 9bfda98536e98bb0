Namespace WebScan.TemplateManagement

    ''' <summary>
    ''' Typed list of OcrTemplateField over an ArrayList. The private object-typed IList members,
    ''' used through an IList reference, let items of any type in.
    ''' </summary>
    Public Class OcrTemplateFieldCollection
        Implements IList

        Private m_al As ArrayList = New ArrayList()

        ''' <summary>
        ''' Returns the first field whose Name matches case-insensitively, or Nothing. Fields
        ''' sharing a name hide each other after the first. A Nothing entry or a foreign type
        ''' throws.
        ''' </summary>
        Public Function Find(ByVal strName As String) As OcrTemplateField
            For Each ocrField As OcrTemplateField In m_al
                If String.Compare(ocrField.Name, strName, True) = 0 Then
                    Return ocrField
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

        Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return m_al(index)
            End Get
            Set(ByVal Value As Object)
                m_al(index) = Value
            End Set
        End Property

        Default Public Property Item(ByVal index As Integer) As OcrTemplateField
            Get
                ' A value stored through the untyped IList members that is not an OcrTemplateField
                ' throws InvalidCastException here.
                Return CType(m_al(index), OcrTemplateField)
            End Get
            Set(ByVal Value As OcrTemplateField)
                m_al(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_al.RemoveAt(index)
        End Sub

        Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_al.Insert(index, value)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateField)
            m_al.Insert(index, value)
        End Sub

        Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_al.Remove(value)
        End Sub

        ''' <summary>
        ''' Removes the first equal entry only. A missing value is ignored.
        ''' </summary>
        Public Sub Remove(ByVal value As OcrTemplateField)
            m_al.Remove(value)
        End Sub

        Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_al.Contains(value)
        End Function

        Public Function Contains(ByVal value As OcrTemplateField) As Boolean
            Return m_al.Contains(value)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            m_al.Clear()
        End Sub

        Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_al.IndexOf(value)
        End Function

        Public Function IndexOf(ByVal value As OcrTemplateField) As Integer
            Return m_al.IndexOf(value)
        End Function

        Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_al.Add(value)
        End Function

        ''' <summary>
        ''' Returns the index given to the field. Neither Nothing nor duplicate names are rejected.
        ''' </summary>
        Public Function Add(ByVal value As OcrTemplateField) As Integer
            Return m_al.Add(value)
        End Function

#End Region

#Region "ICollection Members"

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return m_al.IsFixedSize
            End Get
        End Property

        ''' <summary>
        ''' The inner ArrayList is unsynchronized. Lock SyncRoot when sharing across threads.
        ''' </summary>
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

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' This is the ArrayList enumerator, so adding or removing while iterating throws on
            ' the next step.
            Return m_al.GetEnumerator()
        End Function

#End Region

    End Class
End Namespace
