Namespace DAL

Public Class AccessCrud
    Inherits CrudBase

    Protected Sub New()
    End Sub

    Public Sub New(ByVal connectString As String)
        MyBase.New(New AccessConnection(connectString))
    End Sub

    Public Overrides Sub Create(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection)
        ' @@IDENTITY is kept per connection, so it must be read on the same connection right after
        ' the insert: a transaction keeps the connection open between the two.
        Connection.BeginTransaction()
        Try
        MyBase.Create(metaObject, fieldValues)

        Dim metaField As MetaData.MetaField = metaObject.MetaFields.GetPrimaryKey
        ' After the base insert, an AutoNumber key is read back as the connection's last identity.
        ' It is then stored as the field's original value, so the object knows its new key.
        If metaField.Type = MetaData.MetaType.AutoNumber Then
            Dim selectStatement As SelectStatementBase = Connection.CreateSelect
            selectStatement.Select.Add(New Expression("@@IDENTITY"))
            fieldValues(metaField.PropertyName).OriginalValue = New BLL.OptionalInt(Convert.ToInt32(selectStatement.ExecuteScalar(0)))
        End If
        Finally
            Connection.CommitTransaction()
        End Try
    End Sub


End Class

End Namespace
