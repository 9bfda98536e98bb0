' Stores MetaField objects keyed by their upper-cased PropertyName, so lookups by name ignore
' case. Enumeration yields the fields themselves in insertion order. GetPrimaryKey and
' GetAlternateKey use this order to return the first match, or Nothing.
Namespace MetaData
    Public Class MetaFieldCollection : Inherits System.Collections.Specialized.NameObjectCollectionBase

        Public Function Add(ByVal metaField As MetaField) As MetaField
            ' NameObjectCollectionBase.BaseAdd accepts a key that already exists, so a second
            ' field with the same name is added and lookup by name returns the first.
            BaseAdd(metaField.PropertyName.ToUpper(), metaField)
            Return metaField
        End Function

        Default Public ReadOnly Property Item(ByVal key As String) As MetaField
            Get
                ' The key is upper-cased to match how Add stored it.
                Return DirectCast(BaseGet(key.ToUpper()), MetaField)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As MetaField
            Get
                Return DirectCast(BaseGet(index), MetaField)
            End Get
        End Property

        Public Function GetPrimaryKey() As MetaField
            ' Returns the first field flagged as primary key; further flagged fields are never
            ' reached.
            For Each field As MetaField In Me
                If field.PrimaryKey Then
                    Return field
                End If
            Next
            Return Nothing
        End Function

        Public Function GetAlternateKey() As MetaField
            For Each field As MetaField In Me
                If field.DisplayList.AlternateKey Then
                    Return field
                End If
            Next
            Return Nothing
        End Function

        Public Shadows Function GetEnumerator() As IEnumerator
            ' Shadows the base enumerator, which yields keys, so For Each over this collection
            ' yields MetaField values.
            Return BaseGetAllValues().GetEnumerator()
        End Function

    End Class
End Namespace
