' Keeps an ordered list of TrainerField objects in a private ArrayList and exposes it through the
' non-generic IList, ICollection and IEnumerable interfaces. The two load methods fill it by
' walking an OCR template document's field regions and copying in the matching field from a
' manager's field set, so template order sets list order. Name lookups ignore case and stop at the
' first match, while the typed Remove, Contains and IndexOf match entries by ID. Typed public
' members sit beside private explicit interface members that accept any Object.
Imports System.Collections

Namespace TrainerLib

    ''' <summary>
    ''' Collection of trainer fields mapped to OCR template fields.
    ''' </summary>
    Public Class TrainerFieldCollection
        Implements IList, ICollection, IEnumerable

#Region "Private Members"

        ''' <summary>
        ''' Backing store that every member delegates to. The typed loops cast each item to
        ''' TrainerField, so an entry of another type added through the Object-based interface
        ''' members makes those loops throw InvalidCastException.
        ''' </summary>
        Private _list As ArrayList

#End Region

        Public Sub New()
            _list = New ArrayList
        End Sub

#Region "Public Methods"

        ''' <summary>
        ''' import collection from xml template file used in OCR Engine
        ''' one-to-one match
        ''' </summary>
        Public Sub LoadInvoiceFromDocument(ByVal obDoc As PELMEVEL.WebScan.TemplateManagement.OcrTemplateDocument, _
            ByVal _obTrainerFldMgr As InvoiceFieldMgr)
            ' Regions are visited in document order, and each region field's name is looked up in
            ' the manager. Regions with no matching field are skipped. Existing entries are not
            ' cleared, so a second call appends a second set.
            For Each obFieldRegion As PELMEVEL.WebScan.TemplateManagement.OcrTemplateFieldRegion In obDoc.FieldRegions
                Dim obTrainerFld As TrainerField
                obTrainerFld = _obTrainerFldMgr.Fields.FindFieldByName(obFieldRegion.RegionField.Name)
                If (Not obTrainerFld Is Nothing) Then
                    ' Stores what Clone returns rather than the manager's own instance.
                    _list.Add(obTrainerFld.Clone)
                End If
            Next
        End Sub

        Public Sub LoadFromDocument(ByVal obDoc As PELMEVEL.WebScan.TemplateManagement.OcrTemplateDocument, _
            ByVal _obTrainerFldMgr As DocumentFieldMgr)
            ' Same walk as LoadInvoiceFromDocument, but the names are looked up in a
            ' DocumentFieldMgr's fields.
            For Each obFieldRegion As PELMEVEL.WebScan.TemplateManagement.OcrTemplateFieldRegion In obDoc.FieldRegions
                Dim obTrainerFld As TrainerField
                obTrainerFld = _obTrainerFldMgr.Fields.FindFieldByName(obFieldRegion.RegionField.Name)
                If (Not obTrainerFld Is Nothing) Then
                    _list.Add(obTrainerFld.Clone)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Find field by name in array
        ''' </summary>
        Public Function FindFieldByName(ByVal strFieldName As String) As TrainerField
            For Each obFld As TrainerField In _list
                ' The ignoreCase overload compares using the current culture, so "Total" matches
                ' "TOTAL". When names repeat, the earliest entry wins.
                If String.Compare(obFld.Name, strFieldName, True) = 0 Then
                    Return obFld
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Tell if field is a keyword field.
        ''' </summary>
        Public Function IsKeywordField(ByVal strFieldName As String) As Boolean
            For Each obFld As TrainerField In _list
                If String.Compare(obFld.Name, strFieldName, True) = 0 Then
                    ' Only the first entry whose name matches is consulted. Its KeywordIndex is
                    ' implicitly converted to the Boolean result.
                    Return obFld.KeywordIndex
                End If
            Next
            Return False
        End Function

        Public Function GetFieldIndex(ByVal strFieldName As String) As Integer
            ' The counter starts at -1 and is incremented before each comparison, so the first
            ' element yields 0. For entries A, B, C, looking up "c" returns 2.
            Dim nIdx = -1
            For Each obFld As TrainerField In _list
                nIdx += 1
                If String.Compare(obFld.Name, strFieldName, True) = 0 Then
                    Return nIdx
                End If
            Next
            Return -1
        End Function

#End Region

#Region "IList interface implementation"

        Public ReadOnly Property IsReadOnly As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return _list.IsReadOnly
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As TrainerField
            Get
                ' DirectCast throws if the slot was filled with another type through the
                ' Object-based indexer or Add.
                Return DirectCast(_list(index), TrainerField)
            End Get
            Set(ByVal value As TrainerField)
                _list(index) = value
            End Set
        End Property

        ''' <summary>
        ''' The explicit IList indexer reads and writes plain Objects with no TrainerField check.
        ''' </summary>
        Private Property Item1(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return _list(index)
            End Get
            Set(ByVal value As Object)
                _list(index) = value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            _list.RemoveAt(index)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal value As TrainerField)
            _list.Insert(index, value)
        End Sub

        Private Sub Insert1(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            _list.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As TrainerField)
            Dim nIdx As Integer = -1
            For Each obFld As TrainerField In _list
                nIdx += 1
                ' Entries are matched by ID, not by name or reference. If no ID matches, the list
                ' is left unchanged.
                If (obFld.ID = value.ID) Then
                    _list.RemoveAt(nIdx)
                    ' Leaving right after RemoveAt is required. Changing the ArrayList invalidates
                    ' the For Each enumerator, so continuing the loop would throw.
                    Return
                End If
            Next
        End Sub

        Private Sub Remove1(ByVal value As Object) Implements System.Collections.IList.Remove
            ' ArrayList.Remove matches with Equals rather than by ID, so it can pick a different
            ' entry than the typed Remove, or none.
            _list.Remove(value)
        End Sub

        Public Function Contains(ByVal value As TrainerField) As Boolean
            For Each obFld As TrainerField In _list
                ' Membership is decided by ID alone. Two different objects with the same ID count
                ' as contained.
                If (obFld.ID = value.ID) Then
                    Return True
                End If
            Next
            Return False
        End Function

        Private Function Contains1(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return False
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            _list.Clear()
        End Sub

        Friend Function IndexOf(ByVal value As TrainerField) As Integer
            Dim nIdx As Integer = -1
            For Each obFld As TrainerField In _list
                nIdx += 1
                ' Returns the position of the first entry with an equal ID, or -1 when there is
                ' none.
                If (obFld.ID = value.ID) Then
                    Return nIdx
                End If
            Next
            Return -1
        End Function

        Private Function IndexOf1(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return 0
        End Function

        Public Function Add(ByVal value As TrainerField) As Integer
            ' Appends at the end and returns the new entry's zero-based position, as reported by
            ' ArrayList.Add.
            Return _list.Add(value)
        End Function

        Private Function Add1(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return _list.Add(value)
        End Function

#End Region

#Region "ICollection interface implementation"

        Public ReadOnly Property IsFixedSize As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return _list.IsFixedSize
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return _list.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return _list.SyncRoot
            End Get
        End Property

#End Region

#Region "IEnumerable interface implementation"

        Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' The enumerator comes straight from the ArrayList. Adding or removing entries while
            ' enumerating makes the next MoveNext throw.
            Return _list.GetEnumerator
        End Function

#End Region

    End Class

End Namespace
