Namespace DAL

Public Class AccessCrud
    Inherits CrudBase

    Protected Sub New()
    End Sub

    Public Sub New(ByVal connectString As String)
        MyBase.New(New AccessConnection(connectString))
    End Sub

    Public Overrides Sub Create(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection)
        MyBase.Create(metaObject, fieldValues)

        Dim metaField As MetaData.MetaField = metaObject.MetaFields.GetPrimaryKey
        ' After the base insert, an AutoNumber key is read back as the column's max value. It is
        ' then stored as the field's original value, so the object knows its new key.
        If metaField.Type = MetaData.MetaType.AutoNumber Then
            Dim selectStatement As SelectStatementBase = Connection.CreateSelect
            selectStatement.Select.Add(New Expression("max(").Add(New Identifier(metaField.ColumnName)).Add(")"))
            selectStatement.From.Add(metaObject.PhysicalName)
            fieldValues(metaField.PropertyName).OriginalValue = New BLL.OptionalInt(Convert.ToInt32(selectStatement.ExecuteScalar(0)))
        End If
    End Sub


End Class

End Namespace
