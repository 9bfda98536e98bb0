Option Explicit On
Option Infer On
Imports PELMEVEL.MetaData

Namespace DAL
    Public Class MySqlCrud
        Inherits CrudBase

        Protected Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal connectString As String)
            MyBase.New(New MySqlConnection(connectString))
        End Sub

        Public Overrides Sub Create(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection)
            ' LAST_INSERT_ID is kept per session, so it must be read on the same session right
            ' after the insert: a transaction keeps the connection open between the two.
            Me.Connection.BeginTransaction()
            Try
            MyBase.Create(metaObject, fieldValues)

            Dim pk As MetaData.MetaField = metaObject.MetaFields.GetPrimaryKey
            If pk.Type = MetaData.MetaType.AutoNumber Then
                Dim selectStatement As SelectStatementBase = Me.Connection.CreateSelect
                selectStatement.Select.Add(New Expression("LAST_INSERT_ID()"))
                ' Convert.ToInt32 throws OverflowException for ids above 2,147,483,647.
                fieldValues(pk.PropertyName).OriginalValue = _
                    New BLL.OptionalInt(Convert.ToInt32(selectStatement.ExecuteScalar(0)))
            End If
            Finally
                Me.Connection.CommitTransaction()
            End Try

        End Sub
    End Class
End Namespace
