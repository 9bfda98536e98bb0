Option Explicit On 

Imports System.ComponentModel
Imports System.Data
Imports System.Drawing.Design

Namespace InvoiceLib


    ''' <summary>
    ''' Holds one search-keyword record as plain properties, and its only behaviour beyond storage
    ''' is ordering by FieldName through the typed CompareTo. An instance is built in one of two
    ''' ways: empty, keeping the field initializer values below, or from a DataRow whose column
    ''' names match the property names.
    ''' </summary>
    Public Class OcrSearchKeyword
        Implements IComparable

        ''' <summary>
        ''' Leaves ID at -1, Type and Words at 1, the string properties at empty strings, Length at
        ''' 0 and IsNumeric at False, so callers set only what they need.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies one row into the properties. Only the ID column is read directly. Every other
        ''' column is read through the typed Util.DbUtil helpers, so what a missing or null value in
        ''' those columns becomes depends on those helpers.
        ''' </summary>
        Public Sub New(ByVal dr As DataRow)
            ' ID is parsed from the column's text, so the row must have an ID column whose text is
            ' an integer such as "42". Otherwise the DataRow lookup or Integer.Parse throws and no
            ' object is built.
            Me.ID = Integer.Parse(dr("ID").ToString)
            ' One helper instance serves all of the typed reads below.
            Dim db As Util.DbUtil = New Util.DbUtil

            Me.Language = db.GetRowValue_String(dr, "Language")
            Me.DocType = db.GetRowValue_String(dr, "DocType")
            Me.FieldName = db.GetRowValue_String(dr, "FieldName")
            Me.Format = db.GetRowValue_String(dr, "Format")
            Me.Type = db.GetRowValue_Int32(dr, "Type")
            Me.Length = db.GetRowValue_Int32(dr, "Length")
            Me.IsNumeric = db.GetRowValue_Bit(dr, "IsNumeric")
            Me.Words = db.GetRowValue_Int32(dr, "Words")
            ' Sort is stored as the string it was read as, and it plays no part in CompareTo,
            ' which orders by FieldName.
            Me.Sort = db.GetRowValue_String(dr, "Sort")
        End Sub

        ''' <summary>
        ''' Stays -1 when built with the parameterless constructor; the DataRow constructor always
        ''' overwrites it.
        ''' </summary>
        Private m_lId As Integer = -1
        Public Property ID() As Integer
            Get
                Return m_lId
            End Get
            Set(ByVal Value As Integer)
                m_lId = Value
            End Set
        End Property

        Private m_strLanguage As String = ""
        Public Property Language() As String
            Get
                Return m_strLanguage
            End Get
            Set(ByVal Value As String)
                m_strLanguage = Value
            End Set
        End Property

        Private m_strDocType As String = ""
        Public Property DocType() As String
            Get
                Return m_strDocType
            End Get
            Set(ByVal Value As String)
                m_strDocType = Value
            End Set
        End Property

        Private m_strFieldName As String = ""
        Public Property FieldName() As String
            Get
                Return m_strFieldName
            End Get
            Set(ByVal Value As String)
                m_strFieldName = Value
            End Set
        End Property

        Private m_strFormat As String = ""
        Public Property Format() As String
            Get
                Return m_strFormat
            End Get
            Set(ByVal Value As String)
                m_strFormat = Value
            End Set
        End Property

        ''' <summary>
        ''' Type and Words (further below) start at 1 rather than 0, so an instance built without a
        ''' row reports 1 for both.
        ''' </summary>
        Private m_iType As Integer = 1
        Public Property Type() As Integer
            Get
                Return m_iType
            End Get
            Set(ByVal Value As Integer)
                m_iType = Value
            End Set
        End Property

        Private m_iLength As Integer
        Public Property Length() As Integer
            Get
                Return m_iLength
            End Get
            Set(ByVal Value As Integer)
                m_iLength = Value
            End Set
        End Property

        Private m_bIsNumeric As Boolean
        Public Property IsNumeric() As Boolean
            Get
                Return m_bIsNumeric
            End Get
            Set(ByVal Value As Boolean)
                m_bIsNumeric = Value
            End Set
        End Property

        Private m_iWords As Integer = 1
        Public Property Words() As Integer
            Get
                Return m_iWords
            End Get
            Set(ByVal Value As Integer)
                m_iWords = Value
            End Set
        End Property

        Private m_sSort As String = ""
        Public Property Sort() As String
            Get
                Return m_sSort
            End Get
            Set(ByVal Value As String)
                m_sSort = Value
            End Set
        End Property

        Private Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Throw New NotImplementedException()
        End Function

        ''' <summary>
        ''' Orders keywords by FieldName, ignoring case, so "Total" and "TOTAL" compare as 0 and
        ''' "Amount" sorts before "date". The argument must not be Nothing, since its FieldName is
        ''' read directly.
        ''' </summary>
        Public Function CompareTo(ByVal obSearchKeyword As OcrSearchKeyword) As Integer
            Return String.Compare(FieldName, obSearchKeyword.FieldName, True)
        End Function
    End Class


    ''' <summary>
    ''' Keeps InvoiceTableColumn objects in insertion order and answers lookups by Name or by
    ''' HasFieldNames, with an optional limit on column Number. Every lookup is a linear scan that
    ''' returns the first match in list order, not the match with the lowest Number. The IList
    ''' members that take Object are Private, so only callers holding an IList reference reach them,
    ''' while the class itself exposes typed overloads.
    ''' </summary>
    Friend Class InvoiceTableColumnCollection : Implements IList

        ''' <summary>
        ''' Backing list for every member. The Object-typed IList members put anything into it.
        ''' However, the typed loops and the default Item getter cast each element to
        ''' InvoiceTableColumn, so a foreign object added that way makes them throw
        ''' InvalidCastException.
        ''' </summary>
        Private m_Objects As New ArrayList

        ''' <summary>
        ''' Returns the first column whose Name equals sValue, or Nothing when none matches,
        ''' including when the list is empty.
        ''' </summary>
        Public Function Find(ByVal sValue As String) As InvoiceTableColumn
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.Name = sValue Then
                    Return obInvoiceTable
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Uses the same Name match, but only columns numbered at or below iMaxNbr qualify. With
        ''' "Qty" columns numbered 4 and 2, in that order, and iMaxNbr 3, the column numbered 2 is
        ''' returned.
        ''' </summary>
        Public Function Find(ByVal iMaxNbr As Integer, ByVal sValue As String) As InvoiceTableColumn
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.Name = sValue AndAlso obInvoiceTable.Number <= iMaxNbr Then
                    Return obInvoiceTable
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Matches on the HasFieldNames string instead of Name, again only among columns numbered
        ''' at or below iMaxNbr. FindFieldName(iMaxNbr, sValue) applies the same test.
        ''' </summary>
        Public Function FindColumn(ByVal iMaxNbr As Integer, ByVal sFldName As String) As InvoiceTableColumn
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.HasFieldNames = sFldName AndAlso obInvoiceTable.Number <= iMaxNbr Then
                    Return obInvoiceTable
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Matches on HasFieldNames with no Number limit. FindFieldName(sValue) applies the same
        ''' test.
        ''' </summary>
        Public Function FindColumn(ByVal sFldName As String) As InvoiceTableColumn
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.HasFieldNames = sFldName Then
                    Return obInvoiceTable
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Works like FindColumn with the limit inverted: only columns numbered strictly above
        ''' iMaxNbr qualify. With field-name matches numbered 2 and 5, FindColumn(3, name) gives the
        ''' column numbered 2 and this method gives the one numbered 5. With iMaxNbr 5 this method
        ''' returns Nothing.
        ''' </summary>
        Public Function FindColumnNext(ByVal iMaxNbr As Integer, ByVal sValue As String) As InvoiceTableColumn
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.HasFieldNames = sValue AndAlso obInvoiceTable.Number > iMaxNbr Then
                    Return obInvoiceTable
                End If
            Next
            Return Nothing
        End Function

        Public Function FindFieldName(ByVal iMaxNbr As Integer, ByVal sValue As String) As InvoiceTableColumn
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.HasFieldNames = sValue AndAlso obInvoiceTable.Number <= iMaxNbr Then
                    Return obInvoiceTable
                End If
            Next
            Return Nothing
        End Function

        Public Function FindFieldName(ByVal sValue As String) As InvoiceTableColumn
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.HasFieldNames = sValue Then
                    Return obInvoiceTable
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Counts Name matches over the whole list. A result above 1 means Find(sValue) only ever
        ''' returns the earliest of several columns with that Name.
        ''' </summary>
        Public Function FindCount(ByVal sValue As String) As Integer
            Dim i As Integer = 0
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.Name = sValue Then
                    i += 1
                End If
            Next
            Return i
        End Function

        ''' <summary>
        ''' Counts HasFieldNames matches with no Number limit.
        ''' </summary>
        Public Function FindColumnCount(ByVal sValue As String) As Integer
            Dim i As Integer = 0
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.HasFieldNames = sValue Then
                    i += 1
                End If
            Next
            Return i
        End Function

        ''' <summary>
        ''' Counts the matches FindColumn(iMaxNbr, sValue) chooses among. Every column is either at
        ''' or below iMaxNbr or above it, so this count plus FindColumnNextCount for the same
        ''' arguments equals FindColumnCount(sValue).
        ''' </summary>
        Public Function FindColumnCount(ByVal iMaxNbr As Integer, ByVal sValue As String) As Integer
            Dim i As Integer = 0
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.HasFieldNames = sValue AndAlso obInvoiceTable.Number <= iMaxNbr Then
                    i += 1
                End If
            Next
            Return i
        End Function

        ''' <summary>
        ''' Counts the matches numbered above iMaxNbr, which is the set FindColumnNext picks from.
        ''' </summary>
        Public Function FindColumnNextCount(ByVal iMaxNbr As Integer, ByVal sValue As String) As Integer
            Dim i As Integer = 0
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.HasFieldNames = sValue AndAlso obInvoiceTable.Number > iMaxNbr Then
                    i += 1
                End If
            Next
            Return i
        End Function

        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return m_Objects.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Untyped indexer for IList callers; its setter stores any object without checking its
        ''' type.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return m_Objects.Item(index)
            End Get
            Set(ByVal Value As Object)
                m_Objects.Item(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Typed default indexer, used as collection(i). The index must be within 0 to Count-1, or
        ''' ArrayList throws ArgumentOutOfRangeException.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As InvoiceTableColumn
            Get
                Return CType(m_Objects.Item(index), InvoiceTableColumn)
            End Get
            Set(ByVal Value As InvoiceTableColumn)
                m_Objects.Item(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_Objects.RemoveAt(index)
        End Sub

        Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_Objects.Insert(index, value)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal value As InvoiceTableColumn)
            m_Objects.Insert(index, value)
        End Sub

        ''' <summary>
        ''' Removes through ArrayList.Remove, which uses Equals. InvoiceTableColumn does not
        ''' override Equals, so only that exact instance is removed.
        ''' </summary>
        Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_Objects.Remove(value)
        End Sub

        ''' <summary>
        ''' Removes by Name instead: the first column whose Name equals value.Name goes, even if it
        ''' is a different instance. Leaving the loop right after removing matters, because
        ''' enumerating an ArrayList after changing it throws InvalidOperationException.
        ''' </summary>
        Public Sub Remove(ByVal value As InvoiceTableColumn)
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.Name = value.Name Then
                    m_Objects.Remove(obInvoiceTable)
                    Exit Sub
                End If
            Next
        End Sub

        Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_Objects.Contains(value)
        End Function

        ''' <summary>
        ''' Also compares by Name, so it can return True for an instance that IndexOf, which
        ''' compares by reference, reports as -1.
        ''' </summary>
        Public Function Contains(ByVal value As InvoiceTableColumn) As Boolean
            For Each obInvoiceTable As InvoiceTableColumn In m_Objects
                If obInvoiceTable.Name = value.Name Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            m_Objects.Clear()
        End Sub

        Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_Objects.IndexOf(value)
        End Function

        ''' <summary>
        ''' Finds by reference, like the IList IndexOf, unlike the Name-based Contains and Remove.
        ''' </summary>
        Friend Function IndexOf(ByVal value As InvoiceTableColumn) As Integer
            Return m_Objects.IndexOf(value)
        End Function

        Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_Objects.Add(value)
        End Function

        ''' <summary>
        ''' Appends the column and returns its index. There is no check for an existing Name, so
        ''' duplicates are kept and the Find methods return the earliest one.
        ''' </summary>
        Public Function Add(ByVal value As InvoiceTableColumn) As Integer
            Return m_Objects.Add(value)
        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return m_Objects.IsFixedSize
            End Get
        End Property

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

        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            m_Objects.CopyTo(array, index)
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return m_Objects.SyncRoot
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return m_Objects.GetEnumerator
        End Function
    End Class

    ''' <summary>
    ''' Plain property holder for one column, which the collection above searches by Name,
    ''' HasFieldNames and Number.
    ''' </summary>
    Friend Class InvoiceTableColumn
        Private m_iNumber As Integer
        Public Property Number() As Integer
            Get
                Return m_iNumber
            End Get
            Set(ByVal Value As Integer)
                m_iNumber = Value
            End Set
        End Property

        Private m_sName As String
        Public Property Name() As String
            Get
                Return m_sName
            End Get
            Set(ByVal Value As String)
                m_sName = Value
            End Set
        End Property

        Private m_sFldName As String
        ''' <summary>
        ''' This string is the value that FindColumn, FindColumnNext, FindFieldName and the column
        ''' counts compare against.
        ''' </summary>
        Public Property HasFieldNames() As String
            Get
                Return m_sFldName
            End Get
            Set(ByVal Value As String)
                m_sFldName = Value
            End Set
        End Property

        Private m_obDataType As PELMEVEL.OcrResults.OcrEngineResultFieldDataType
        Public Property DataType() As PELMEVEL.OcrResults.OcrEngineResultFieldDataType
            Get
                Return m_obDataType
            End Get
            Set(ByVal Value As PELMEVEL.OcrResults.OcrEngineResultFieldDataType)
                m_obDataType = Value
            End Set
        End Property

        Private m_rcColumn As Rectangle
        Public Property LocateRegion() As Rectangle
            Get
                Return m_rcColumn
            End Get
            Set(ByVal Value As Rectangle)
                m_rcColumn = Value
            End Set
        End Property
    End Class

End Namespace
