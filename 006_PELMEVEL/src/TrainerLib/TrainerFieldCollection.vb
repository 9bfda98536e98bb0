' Holds TrainerField objects in an ArrayList and exposes them through typed public members as well
' as private explicit IList implementations. The two load methods walk the field regions of an OCR
' template document and append a clone of each manager field whose name matches a region's field
' name. Name and display-name lookups are case-insensitive linear scans that return the first
' match. Typed Remove, Contains and IndexOf match on ID instead.
Namespace TrainerLib

    Public Class TrainerFieldCollection
        Implements IList

#Region " Member declarations "

        ''' <summary>
        ''' Both the typed and the untyped members store into this list, but the finders cast every
        ''' element to TrainerField. An object of another type added through IList would therefore
        ''' make them throw InvalidCastException.
        ''' </summary>
        Private m_TrainerFields As ArrayList
#End Region

#Region " Class Constructor(s) "

        Public Sub New()
            m_TrainerFields = New ArrayList
        End Sub
#End Region

#Region " Class Method Declarations "

        ''' <summary>
        ''' Fields are appended in region order, and regions with no matching manager field are
        ''' skipped. The list is not cleared first, so a second call, or two regions naming the same
        ''' field, adds duplicate entries.
        ''' </summary>
        Public Sub LoadInvoiceFromDocument(ByVal obDoc As TemplateManagement.OcrTemplateDocument, ByVal _obTrainerFldMgr As TrainerLib.InvoiceFieldMgr)
            Dim obTrainerField As TrainerField
            For Each obFldRegion As TemplateManagement.OcrTemplateFieldRegion In obDoc.FieldRegions
                obTrainerField = _obTrainerFldMgr.Fields.FindFieldByName(obFldRegion.RegionField.Name)
                If obTrainerField Is Nothing = False Then
                    Me.m_TrainerFields.Add(obTrainerField.Clone)
                End If
            Next
        End Sub

        ''' <summary>
        ''' This follows the same steps as LoadInvoiceFromDocument but looks fields up through a
        ''' DocumentFieldMgr.
        ''' </summary>
        Public Sub LoadFromDocument(ByVal obDoc As TemplateManagement.OcrTemplateDocument, ByVal _obTrainerFldMgr As TrainerLib.DocumentFieldMgr)
            Dim obTrainerField As TrainerField
            For Each obFldRegion As TemplateManagement.OcrTemplateFieldRegion In obDoc.FieldRegions
                obTrainerField = _obTrainerFldMgr.Fields.FindFieldByName(obFldRegion.RegionField.Name)
                If obTrainerField Is Nothing = False Then
                    Me.m_TrainerFields.Add(obTrainerField.Clone)
                End If
            Next
        End Sub

        ''' <summary>
        ''' String.Compare with ignoreCase True makes "Total" match "TOTAL". The first match is
        ''' returned, and Nothing is returned when no field matches.
        ''' </summary>
        Public Function FindFieldByName(ByVal strFieldName As String) As TrainerField
            Dim tf As TrainerField
            For Each tfObj As Object In Me.m_TrainerFields
                tf = CType(tfObj, TrainerField)
                If String.Compare(tf.Name, strFieldName, True) = 0 Then
                    Return tf
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' This compares DisplayName with the same case-insensitive, first-match rules as
        ''' FindFieldByName.
        ''' </summary>
        Public Function FindFieldByDisplayName(ByVal strFieldName As String) As TrainerField
            Dim tf As TrainerField

            For Each tfObj As Object In Me.m_TrainerFields
                tf = CType(tfObj, TrainerField)
                If String.Compare(tf.DisplayName, strFieldName, True) = 0 Then
                    Return tf
                End If
            Next

            Return Nothing
        End Function

        ' Return whether the field is keyword using the field name.
        Public Function IsKeywordField(ByVal strFieldName As String) As Boolean
            Dim tf As TrainerField
            For Each tfObj As Object In Me.m_TrainerFields
                tf = CType(tfObj, TrainerField)
                If String.Compare(tf.Name, strFieldName, True) = 0 Then
                    ' The matched field's KeywordIndex becomes the Boolean result. Names that
                    ' match no field give False.
                    Return tf.KeywordIndex
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' The index is counted by hand alongside For Each. For example, with fields A, B and C,
        ''' the name "b" returns 1 and an unknown name returns -1.
        ''' </summary>
        Public Function GetFieldIndex(ByVal strFieldName As String) As Integer
            Dim nIndex As Integer = -1
            Dim tf As TrainerField
            For Each tfObj As Object In Me.m_TrainerFields
                nIndex += 1
                tf = CType(tfObj, TrainerField)
                If String.Compare(tf.Name, strFieldName, True) = 0 Then
                    Return nIndex
                End If
            Next
            Return -1
        End Function


        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return Me.m_TrainerFields.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' The typed default indexer casts on read. An index outside the list makes ArrayList throw
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As TrainerField
            Get
                Return CType(Me.m_TrainerFields.Item(index), TrainerField)
            End Get
            Set(ByVal Value As TrainerField)
                Me.m_TrainerFields.Item(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' This is reachable only through an IList reference, and its setter accepts any object,
        ''' not just a TrainerField.
        ''' </summary>
        Private Property Item1(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return Me.m_TrainerFields.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.m_TrainerFields.Item(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            Me.m_TrainerFields.RemoveAt(index)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal Value As TrainerField)
            Me.m_TrainerFields.Insert(index, Value)
        End Sub

        Private Sub Insert1(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            Me.m_TrainerFields.Insert(index, value)
        End Sub

        ''' <summary>
        ''' Only the first field with an equal ID is removed. The method exits right after RemoveAt,
        ''' so the enumerator never advances over the changed list. Passing Nothing throws when
        ''' Value.ID is read.
        ''' </summary>
        Public Sub Remove(ByVal Value As TrainerField)
            Dim nIndex As Integer = -1
            For Each tfObj As Object In Me.m_TrainerFields
                nIndex += 1
                Dim tf As TrainerField = CType(tfObj, TrainerField)
                If tf.ID = Value.ID Then
                    Me.m_TrainerFields.RemoveAt(nIndex)
                    Exit Sub
                End If
            Next
        End Sub

        ''' <summary>
        ''' ArrayList.Remove matches by Equals, not by ID, so this can behave differently from the
        ''' typed Remove.
        ''' </summary>
        Private Sub Remove1(ByVal value As Object) Implements System.Collections.IList.Remove
            Me.m_TrainerFields.Remove(value)
        End Sub

        ''' <summary>
        ''' Membership is decided by ID alone, so a different object with the same ID counts as
        ''' contained.
        ''' </summary>
        Public Function Contains(ByVal Value As TrainerField) As Boolean
            For Each tfObj As Object In Me.m_TrainerFields
                Dim tf As TrainerField = CType(tfObj, TrainerField)
                If tf.ID = Value.ID Then
                    Return True
                End If
            Next

            Return False
        End Function

        Private Function Contains1(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return False
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            Me.m_TrainerFields.Clear()
        End Sub

        ''' <summary>
        ''' Returns the position of the first field with a matching ID, or -1 when there is none.
        ''' </summary>
        Friend Function IndexOf(ByVal Value As TrainerField) As Integer
            Dim nIndex As Integer = -1
            For Each tfObj As Object In Me.m_TrainerFields
                nIndex += 1
                Dim tf As TrainerField = CType(tfObj, TrainerField)
                If tf.ID = Value.ID Then
                    Return nIndex
                End If
            Next

            Return -1
        End Function

        Private Function IndexOf1(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return 0
        End Function

        ''' <summary>
        ''' No duplicate check is made. The return value is the new element's index from
        ''' ArrayList.Add.
        ''' </summary>
        Public Function Add(ByVal Value As TrainerField) As Integer
            Return Me.m_TrainerFields.Add(Value)
        End Function

        Private Function Add1(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return Me.m_TrainerFields.Add(value)
        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return Me.m_TrainerFields.IsFixedSize
            End Get
        End Property

        ''' <summary>
        ''' This reports False even though SyncRoot exposes the inner list's lock object.
        ''' </summary>
        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return Me.m_TrainerFields.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return Me.m_TrainerFields.SyncRoot
            End Get
        End Property

        ''' <summary>
        ''' The enumerator comes from the inner ArrayList, so changing the collection during
        ''' enumeration makes the next MoveNext throw.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.m_TrainerFields.GetEnumerator
        End Function
#End Region

    End Class
End Namespace
