' Inserts records for a SQL Server CrudBase. An AutoNumber key is read back with SCOPE_IDENTITY in
' the same batch. A Guid key is generated here and checked against the table until it is unused.
' Any other key type goes to the base Create. The new key is written into the key field's
' OriginalValue.
Imports PELMEVEL.BLL

Namespace DAL
Public Class SqlCrud
    Inherits CrudBase

    ''' <summary>
    ''' For subclasses. No connection is passed to the base constructor.
    ''' </summary>
    Protected Sub New()
    End Sub

    Public Sub New(ByVal connectString As String)
        MyBase.New(New DAL.SqlConnection(connectString))
    End Sub

    Public Overrides Sub Create(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As FieldValueCollection)
        Dim pk As MetaData.MetaField = metaObject.MetaFields.GetPrimaryKey()

        Dim insert As InsertStatementBase = Me.Connection.CreateInsert()
        Select Case pk.Type
            Case MetaData.MetaType.AutoNumber
                insert.TableName = metaObject.PhysicalName
                For Each mf As MetaData.MetaField In metaObject.MetaFields
                    ' AutoNumber and Timestamp columns are left for the database to fill. Null
                    ' values are omitted so that column defaults apply.
                    If mf.Type <> MetaData.MetaType.AutoNumber AndAlso _
                            mf.Type <> MetaData.MetaType.Timestamp Then
                        Dim value As IOptionalValue = fieldValues(mf.PropertyName).CurrentValue
                        If Not value.IsDBNull Then
                            insert.Values.Add(mf.ColumnName, New Constant(value.Value))
                        End If
                    End If
                Next
                Using cmd As System.Data.SqlClient.SqlCommand = DirectCast(insert.CreateCommand, System.Data.SqlClient.SqlCommand)
                ' Appending SCOPE_IDENTITY to the same batch returns the identity generated by
                ' this insert. The OptionalInt Object constructor then converts the scalar result
                ' with Convert.ToInt32.
                cmd.CommandText &= " select SCOPE_IDENTITY()"
                fieldValues(pk.PropertyName).OriginalValue = New BLL.OptionalInt(Connection.ExecuteScalar(cmd))
                End Using
                Return

            Case MetaData.MetaType.Guid
                insert.TableName = metaObject.PhysicalName
                For Each mf As MetaData.MetaField In metaObject.MetaFields
                    ' The key gets a new Guid here, replacing any value already held in
                    ' CurrentValue.
                    If mf.PrimaryKey Then
                        Dim v As Guid = Guid.NewGuid

                        Dim selectStatement As SelectStatementBase = MyBase.Connection.CreateSelect()
                        selectStatement.Select.AddCount()
                        selectStatement.From.Add(metaObject.PhysicalName)
                        selectStatement.Where.And(New ConditionEqual(pk.ColumnName, New Constant(v)))

                        ' The statement is rebuilt for each candidate, because Where.And adds to
                        ' the existing conditions and reusing it would keep the old Guid's
                        ' condition.
                        While CInt(selectStatement.ExecuteScalar(0)) > 0
                            v = Guid.NewGuid
                            selectStatement = MyBase.Connection.CreateSelect()
                            selectStatement.Select.AddCount()
                            selectStatement.From.Add(metaObject.PhysicalName)
                            selectStatement.Where.And(New ConditionEqual(pk.ColumnName, New Constant(v)))
                        End While

                        insert.Values.Add(mf.ColumnName, New Constant(v))
                        ' Only OriginalValue is set. CurrentValue still holds its previous value.
                        fieldValues(pk.PropertyName).OriginalValue = New BLL.OptionalGuid(v)

                    ElseIf mf.Type <> MetaData.MetaType.AutoNumber AndAlso _
                            mf.Type <> MetaData.MetaType.Timestamp Then
                        Dim value As IOptionalValue = fieldValues(mf.PropertyName).CurrentValue
                        If Not value.IsDBNull Then
                            insert.Values.Add(mf.ColumnName, New Constant(value.Value))
                        End If
                    End If
                Next
                Using cmd As System.Data.SqlClient.SqlCommand = DirectCast(insert.CreateCommand, System.Data.SqlClient.SqlCommand)
                Connection.ExecuteNonQuery(cmd)
                End Using
                Return

            Case Else
                MyBase.Create(metaObject, fieldValues)
        End Select
    End Sub

End Class
End Namespace
