' Holds the field and table definitions of an OCR template and lets callers look entries up by
' name. OcrTemplateFieldsMgr owns one field collection and one table collection, created in its
' constructor and exposed read-only, and its Contains methods scan them by name.
' OcrTemplateFieldCollection and OcrTemplateObjectCollection each wrap an ArrayList behind IList.
' OcrTemplateColumnCollection extends the latter with name and anchor lookups that read its
' inherited list directly. Every name comparison here is case-insensitive through String.Compare
' with ignoreCase True, so "Total" and "TOTAL" match.
Namespace TemplateManagement

  Public Class OcrTemplateFieldsMgr
    ''' <summary>
    ''' Created once in the constructor and never replaced, so references handed out by Fields and
    ''' Tables stay valid; callers fill them in place.
    ''' </summary>
    Private m_collFields As OcrTemplateFieldCollection
    Private m_collTables As OcrTemplateTableCollection

    Public Sub New()
      m_collFields = New OcrTemplateFieldCollection()
      m_collTables = New OcrTemplateTableCollection()
    End Sub

    Public ReadOnly Property Fields() As OcrTemplateFieldCollection
      Get
        Return m_collFields
      End Get
    End Property

    Public ReadOnly Property Tables() As OcrTemplateTableCollection
      Get
        Return m_collTables
      End Get
    End Property

    ''' <summary>
    ''' Scans the columns of every table and returns True at the first column named strColName,
    ''' ignoring case; with no tables it returns False.
    ''' </summary>
    Public Function ContainsColumn(ByVal strColName As String) As Boolean
      Dim table As OcrTemplateTable
      For Each table In m_collTables
        For Each column As OcrTemplateColumn In table.Columns
          If String.Compare(column.Name, strColName, True) = 0 Then
            Return True
          End If
        Next
      Next

      Return False
    End Function

    ''' <summary>
    ''' Linear, case-insensitive search of the field collection by name; returns False when the
    ''' collection is empty.
    ''' </summary>
    Public Function ContainsField(ByVal strFldName As String) As Boolean
      Dim ocrField As OcrTemplateField
      For Each ocrField In m_collFields
        If String.Compare(ocrField.Name, strFldName, True) = 0 Then
          Return True
        End If
      Next

      Return False
    End Function
  End Class

  ''' <summary>
  ''' Untyped IList members are implemented privately, so any object can be stored through IList,
  ''' while the public typed members take OcrTemplateField.
  ''' </summary>
  Public Class OcrTemplateFieldCollection
    Implements IList, ICollection, IEnumerable

    Private m_Objects As ArrayList

    Public Sub New()
      m_Objects = New ArrayList
    End Sub

    ''' <summary>
    ''' Returns the first field whose name matches ignoring case, or Nothing; String.Compare treats
    ''' two Nothing strings as equal, so Find(Nothing) returns a field whose Name is Nothing.
    ''' </summary>
    Public Function Find(ByVal strName As String) As OcrTemplateField
      ' The loop casts each element to OcrTemplateField and throws InvalidCastException on any
      ' other object stored through IList.
      For Each ocrFld As OcrTemplateField In m_Objects
        If String.Compare(ocrFld.Name, strName, True) = 0 Then
          Return ocrFld
        End If
      Next
      Return Nothing
    End Function

    Public ReadOnly Property IsReadOnly() As Boolean Implements _
        System.Collections.IList.IsReadOnly
      Get
        Return m_Objects.IsReadOnly
      End Get
    End Property

    Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements _
        System.Collections.IList.Item
      Get
        Return m_Objects.Item(index)
      End Get
      Set(ByVal Value As Object)
        m_Objects(index) = Value
      End Set
    End Property

    Default Public Property Item(ByVal index As Integer) As OcrTemplateField
      Get
        Return CType(m_Objects(index), OcrTemplateField)
      End Get
      Set(ByVal Value As OcrTemplateField)
        m_Objects(index) = Value
      End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements _
        System.Collections.IList.RemoveAt
      m_Objects.RemoveAt(index)
    End Sub

    Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements _
        System.Collections.IList.Insert
      m_Objects.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateField)
      m_Objects.Insert(index, value)
    End Sub

    Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements _
        System.Collections.IList.Remove
      m_Objects.Remove(value)
    End Sub

    ''' <summary>
    ''' Removes by the ArrayList's Equals matching, not by name, so a different field object with
    ''' the same name stays.
    ''' </summary>
    Public Sub Remove(ByVal value As OcrTemplateField)
      m_Objects.Remove(value)
    End Sub


    Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements _
        System.Collections.IList.Contains
      Return m_Objects.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrTemplateField) As Boolean
      Return m_Objects.Contains(value)
    End Function

    Public Sub Clear() Implements _
        System.Collections.IList.Clear
      m_Objects.Clear()
    End Sub

    Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements _
        System.Collections.IList.IndexOf
      Return m_Objects.IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As OcrTemplateField) As Integer
      Return m_Objects.IndexOf(value)
    End Function

    Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements _
        System.Collections.IList.Add
      Return m_Objects.Add(value)
    End Function

    ''' <summary>
    ''' Adds without any duplicate check; two fields with the same name can coexist, and Find then
    ''' returns the earlier one.
    ''' </summary>
    Public Function Add(ByVal value As OcrTemplateField) As Integer
      Return m_Objects.Add(value)
    End Function

    Public ReadOnly Property IsFixedSize() As Boolean Implements _
        System.Collections.IList.IsFixedSize
      Get
        Return m_Objects.IsFixedSize
      End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements _
        System.Collections.ICollection.IsSynchronized
      Get
        Return m_Objects.IsSynchronized
      End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements _
        System.Collections.ICollection.Count
      Get
        Return m_Objects.Count
      End Get
    End Property

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements _
        System.Collections.ICollection.CopyTo
      m_Objects.CopyTo(array, index)
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements _
        System.Collections.ICollection.SyncRoot
      Get
        Return m_Objects.SyncRoot
      End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements _
        System.Collections.IEnumerable.GetEnumerator
      Return m_Objects.GetEnumerator
    End Function

  End Class

  ''' <summary>
  ''' Column-specific collection on top of the generic object list; its lookups read the inherited
  ''' m_Objects field, which its Friend access makes reachable here.
  ''' </summary>
  Public Class OcrTemplateColumnCollection : Inherits OcrTemplateObjectCollection

    ''' <summary>
    ''' Overloads adds this typed entry point beside the inherited Add(OcrTemplateObject); both
    ''' append to the same list and return the new index.
    ''' </summary>
    Public Overloads Function Add(ByVal oc As OcrTemplateColumn) As Integer
      Return MyBase.Add(oc)
    End Function

    ''' <summary>
    ''' Counts columns whose IsAnchor is set; three columns with two anchors give 2. The loop casts
    ''' every element, so a non-column object added through the base Add throws
    ''' InvalidCastException.
    ''' </summary>
    Public Function GetAnchorColumnCount() As Integer
      Dim n As Int32 = 0
      For Each col As OcrTemplateColumn In m_Objects
        If col.IsAnchor Then n += 1
      Next
      Return n
    End Function

    ''' <summary>
    ''' Only the first column whose name matches, ignoring case, decides: with columns Qty (anchor)
    ''' and qty (not anchor), IsAnchorColumn("QTY") returns True. An unknown name also returns
    ''' False, so False does not mean the column exists.
    ''' </summary>
    Public Function IsAnchorColumn(ByVal strColumn As String) As Boolean
      For Each ocrCol As OcrTemplateColumn In m_Objects
        If String.Compare(ocrCol.Name, strColumn, True) = 0 Then
          If ocrCol.IsAnchor Then
            Return True
          Else
            Return False
          End If
        End If
      Next
      Return False
    End Function

    ''' <summary>
    ''' Returns the first column with a matching name ignoring case, or Nothing when none matches or
    ''' the collection is empty.
    ''' </summary>
    Public Function Find(ByVal strColumnName As String) As OcrTemplateColumn
      For Each ocrCol As OcrTemplateColumn In m_Objects
        If String.Compare(ocrCol.Name, strColumnName, True) = 0 Then
          Return ocrCol
        End If
      Next
      Return Nothing
    End Function
  End Class

  ''' <summary>
  ''' Generic IList wrapper over an ArrayList of OcrTemplateObject; the typed Item getter casts and
  ''' throws InvalidCastException for elements of other types stored through the untyped IList
  ''' members.
  ''' </summary>
  Public Class OcrTemplateObjectCollection : Implements IList, ICollection, IEnumerable
    ''' <summary>
    ''' Shared with derived collections in the assembly, which enumerate it directly instead of
    ''' through GetEnumerator.
    ''' </summary>
    Friend m_Objects As ArrayList

    Public Sub New()
      m_Objects = New ArrayList
    End Sub

    Public ReadOnly Property IsReadOnly() As Boolean Implements _
      System.Collections.IList.IsReadOnly
      Get
        Return m_Objects.IsReadOnly
      End Get
    End Property

    Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements _
        System.Collections.IList.Item
      Get
        Return m_Objects.Item(index)
      End Get
      Set(ByVal Value As Object)
        m_Objects(index) = Value
      End Set
    End Property

    Default Public Property Item(ByVal index As Integer) As OcrTemplateObject
      Get
        Return CType(m_Objects(index), OcrTemplateObject)
      End Get
      Set(ByVal Value As OcrTemplateObject)
        m_Objects(index) = Value
      End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements _
        System.Collections.IList.RemoveAt
      m_Objects.RemoveAt(index)
    End Sub

    Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements _
        System.Collections.IList.Insert
      m_Objects.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateObject)
      m_Objects.Insert(index, value)
    End Sub

    Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements _
        System.Collections.IList.Remove
      m_Objects.Remove(value)
    End Sub

    Public Sub Remove(ByVal value As OcrTemplateObject)
      m_Objects.Remove(value)
    End Sub


    Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements _
        System.Collections.IList.Contains
      Return m_Objects.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrTemplateObject) As Boolean
      Return m_Objects.Contains(value)
    End Function

    Public Sub Clear() Implements _
        System.Collections.IList.Clear
      m_Objects.Clear()
    End Sub

    Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements _
        System.Collections.IList.IndexOf
      Return m_Objects.IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As OcrTemplateObject) As Integer
      Return m_Objects.IndexOf(value)
    End Function

    Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements _
        System.Collections.IList.Add
      Return m_Objects.Add(value)
    End Function

    ''' <summary>
    ''' Appends without checks for Nothing or duplicates and returns the new index from
    ''' ArrayList.Add.
    ''' </summary>
    Public Function Add(ByVal value As OcrTemplateObject) As Integer
      Return m_Objects.Add(value)
    End Function

    Public ReadOnly Property IsFixedSize() As Boolean Implements _
        System.Collections.IList.IsFixedSize
      Get
        Return m_Objects.IsFixedSize
      End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements _
        System.Collections.ICollection.IsSynchronized
      Get
        Return m_Objects.IsSynchronized
      End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements _
        System.Collections.ICollection.Count
      Get
        Return m_Objects.Count
      End Get
    End Property

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements _
        System.Collections.ICollection.CopyTo
      m_Objects.CopyTo(array, index)
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements _
        System.Collections.ICollection.SyncRoot
      Get
        Return m_Objects.SyncRoot
      End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements _
        System.Collections.IEnumerable.GetEnumerator
      ' Enumerates the live list; changing the collection during a For Each over it makes the
      ' enumerator throw.
      Return m_Objects.GetEnumerator
    End Function

  End Class
End Namespace
