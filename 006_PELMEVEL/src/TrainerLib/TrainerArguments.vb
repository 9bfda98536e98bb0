' Provides a list of TrainerObject items kept in an ArrayList, plus TrainerField, a TrainerObject
' that carries a database table and column, an OCR field type and a data type. The typed Add,
' Contains and IndexOf match items by name, using an invariant-culture case-insensitive compare.
' Because of that, the typed Add refuses a second item with the same name and returns the existing
' index instead. The IList members reached through the interface pass straight to the ArrayList;
' they use its own equality and allow duplicates. All name lookups scan the list from the start.
Option Explicit On 

Namespace TrainerLib

#Region " TrainerObjectCollection "
    Public Class TrainerObjectCollection
        Implements IList
#Region " Fields "
        ''' <summary>
        ''' Friend access lets assembly code change the list directly, bypassing the duplicate-name
        ''' check in Add.
        ''' </summary>
        Friend m_Objects As ArrayList
#End Region

#Region " Constructor "
        Public Sub New()
            m_Objects = New ArrayList
        End Sub
#End Region

#Region " Methods "

        ''' <summary>
        ''' Returns the first item whose name matches, or Nothing if none does.
        ''' </summary>
        Public Function FindByName(ByVal strFieldName As String) As TrainerObject
            Dim obj As TrainerObject

            For Each obj In m_Objects
                ' String.Compare treats two Nothing strings as equal, so searching for Nothing
                ' finds the first unnamed item.
                If (String.Compare(obj.Name, strFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0) Then
                    Return obj
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' For example, with the names "A", "b", "C", searching for "B" raises iIndex to 0 and then
        ''' 1, and returns 1. A miss gives -1.
        ''' </summary>
        Friend Function GetObjectIndex(ByVal strFieldName As String) As Integer
            Dim obj As TrainerObject
            Dim iIndex As Integer = -1

            For Each obj In m_Objects
                iIndex += 1
                If (String.Compare(obj.Name, strFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0) Then
                    Return iIndex
                End If
            Next
            Return -1
        End Function
#End Region

#Region " IList Impl "
        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return m_Objects.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Reached only through IList. The setter stores any object without a type check, so a
        ''' later read through the typed Item would fail with InvalidCastException on such an
        ''' element.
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
        ''' This is the default property, so list(i) returns the element cast to TrainerObject; an
        ''' index out of range throws ArgumentOutOfRangeException from the ArrayList.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As TrainerObject
            Get
                Return CType(m_Objects.Item(index), TrainerObject)
            End Get
            Set(ByVal Value As TrainerObject)
                m_Objects.Item(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_Objects.RemoveAt(index)
        End Sub

        Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_Objects.Insert(index, value)
        End Sub

        ''' <summary>
        ''' Unlike Add, Insert does not check names, so it can put a second item with an existing
        ''' name into the list.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As TrainerObject)
            m_Objects.Insert(index, value)
        End Sub

        Private Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_Objects.Remove(value)
        End Sub

        ''' <summary>
        ''' Removes the first element that ArrayList.Remove considers equal to value; nothing
        ''' happens if there is none.
        ''' </summary>
        Public Sub Remove(ByVal value As TrainerObject)
            m_Objects.Remove(value)
        End Sub

        Private Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_Objects.Contains(value)
        End Function

        ''' <summary>
        ''' Matches by name, not by reference, so a different object with the same name counts as
        ''' contained. value must not be Nothing, because its Name is read.
        ''' </summary>
        Public Function Contains(ByVal value As TrainerObject) As Boolean
            Return Not (Nothing Is FindByName(value.Name))
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            m_Objects.Clear()
        End Sub

        Private Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_Objects.IndexOf(value)
        End Function

        ''' <summary>
        ''' Returns the position of the first item with the same name, not necessarily the position
        ''' of this exact object.
        ''' </summary>
        Friend Function IndexOf(ByVal value As TrainerObject) As Integer
            Return GetObjectIndex(value.Name)
        End Function

        Private Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_Objects.Add(value)
        End Function

        ''' <summary>
        ''' For example, if "Total" is at index 2, adding an object named "TOTAL" returns 2 and
        ''' leaves the list unchanged. A new name is appended, and its new index is returned.
        ''' </summary>
        Public Function Add(ByVal value As TrainerObject) As Integer
            Dim iIndex As Integer = GetObjectIndex(value.Name)
            If -1 = iIndex Then
                iIndex = m_Objects.Add(value)
            End If
            Return iIndex
        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return m_Objects.IsFixedSize
            End Get
        End Property
#End Region

#Region " ICollection Impl "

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

#Region " IEnumerable Impl "
        ''' <summary>
        ''' The ArrayList's enumerator is returned, so changing the list during a For Each throws
        ''' InvalidOperationException.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return m_Objects.GetEnumerator()
        End Function


#End Region

    End Class
#End Region

#Region " TrainerField "
    ''' <summary>
    ''' A trainer object that maps an OCR field onto a database table column, with its field kind,
    ''' data type, icon and keyword flag.
    ''' </summary>
    Public Class TrainerField
        Inherits TrainerObject
        Implements System.ICloneable

#Region " Fields "
        Private m_strDbFieldName As String
        Private m_strDbTableName As String
        Private m_FieldType As PELMEVEL.TemplateManagement.OcrFieldType
        Private m_iIconIdx As Integer
        Private m_iKeywordIdx As Boolean
        Private m_FieldDataType As PELMEVEL.TemplateManagement.OcrFieldDataType
#End Region

#Region " Constructor "
        ''' <summary>
        ''' Friend, so only code in this assembly can create an empty field.
        ''' </summary>
        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Copies the ID, name, table, column, field type and data type; IconIndex and KeywordIndex
        ''' are not copied and keep their defaults of 0 and False.
        ''' </summary>
        Public Sub New(ByVal fld As TrainerField)
            ID = fld.ID
            Me.Name = fld.Name
            m_strDbTableName = fld.DbTableName
            m_strDbFieldName = fld.DbFieldName
            m_FieldType = fld.FieldType
            m_FieldDataType = fld.FieldDataType
        End Sub
#End Region

#Region " Properties "
        Public Property DbFieldName() As String
            Get
                Return m_strDbFieldName
            End Get
            Set(ByVal Value As String)
                m_strDbFieldName = Value
            End Set
        End Property
        Public Property DbTableName() As String
            Get
                Return m_strDbTableName
            End Get
            Set(ByVal Value As String)
                m_strDbTableName = Value
            End Set
        End Property
        Public Property FieldType() As PELMEVEL.TemplateManagement.OcrFieldType
            Get
                Return m_FieldType
            End Get
            Set(ByVal Value As PELMEVEL.TemplateManagement.OcrFieldType)
                m_FieldType = Value
            End Set
        End Property
        Public Property FieldDataType() As PELMEVEL.TemplateManagement.OcrFieldDataType
            Get
                Return m_FieldDataType
            End Get
            Set(ByVal Value As PELMEVEL.TemplateManagement.OcrFieldDataType)
                m_FieldDataType = Value
            End Set
        End Property
        Public Property KeywordIndex() As Boolean
            Get
                Return m_iKeywordIdx
            End Get
            Set(ByVal Value As Boolean)
                m_iKeywordIdx = Value
            End Set
        End Property

        Public Property IconIndex() As Integer
            Get

                Return m_iIconIdx
            End Get
            Set(ByVal Value As Integer)
                m_iIconIdx = Value
            End Set
        End Property

#End Region

#Region " ICloneable Impl "
        ''' <summary>
        ''' Reached only through ICloneable; it gives the same shallow copy as the typed Clone
        ''' below.
        ''' </summary>
        Private Function Clone1() As Object Implements System.ICloneable.Clone
            Return MyBase.MemberwiseClone()
        End Function

        ''' <summary>
        ''' MemberwiseClone copies every field, including IconIndex and KeywordIndex, which the copy
        ''' constructor leaves out. The strings are shared, which is harmless because they cannot be
        ''' changed.
        ''' </summary>
        Public Function Clone() As TrainerField
            Return CType(MyBase.MemberwiseClone(), TrainerField)
        End Function

#End Region

    End Class
#End Region

End Namespace
