' Creates, reads, updates and deletes records described by MetaObject metadata against Oracle
' through an Oracle9Connection. Statements are built from MetaField descriptions and a
' FieldValueCollection that holds each field's original and current value. In the statements built
' here Guid values are written as upper-case strings, and auto-number keys come from a per-table
' sequence named by GetSequenceName. Create writes a generated key back into the key field's
' OriginalValue. Read fills fields from the matching row, Update writes only dirty fields under
' the object's locking rule, and Delete removes the row by its original key.
Imports System.Data
Imports System.Data.OracleClient

Namespace DAL
    Public Class OracleCrud
        Inherits CrudBase

        Protected Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal connectString As String)
            MyBase.New(New Oracle9Connection(connectString))
        End Sub
        ''' <summary>
        ''' Overridable, so a subclass can apply a different naming rule; a table whose PhysicalName
        ''' is ORDERS gives ORDERS_P_SEQ.
        ''' </summary>
        Public Overridable Function GetSequenceName(ByVal metaObject As PELMEVEL.MetaData.MetaObject) As String
            GetSequenceName = metaObject.PhysicalName & "_P_SEQ"
        End Function

        ''' <summary>
        ''' Only AutoNumber and Guid keys are handled here; any other key type goes to
        ''' CrudBase.Create.
        ''' </summary>
        Public Overrides Sub Create(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection)
            Dim pk As MetaData.MetaField = metaObject.MetaFields.GetPrimaryKey
            Dim insert As DAL.InsertStatementBase = Connection.CreateInsert()
            insert.TableName = metaObject.PhysicalName
            Select Case pk.Type
                Case MetaData.MetaType.AutoNumber
                    ' Every AutoNumber field, not only the key, gets sequence.NEXTVAL as an
                    ' expression; Timestamp fields are skipped, and null values are left out so
                    ' the column takes its database default.
                    For Each metaField As MetaData.MetaField In metaObject.MetaFields
                        If metaField.Type = MetaData.MetaType.AutoNumber Then
                            'nextval on create
                            insert.Values.Add(metaField.ColumnName, New Expression(GetSequenceName(metaObject)).Add(New Keyword(".NEXTVAL")))
                        ElseIf metaField.Type = MetaData.MetaType.Guid Then
                            'can't send nulls if string in db not null
                            Dim value As BLL.IOptionalValue = fieldValues(metaField.PropertyName).CurrentValue
                            If Not value.IsDBNull Then _
                                insert.Values.Add(metaField.ColumnName, _
                                New Constant(value.Value.ToString.ToUpper))
                        ElseIf metaField.Type <> MetaData.MetaType.Timestamp Then
                            ' Other fields are sent as constants only when they hold a value.
                            Dim value As BLL.IOptionalValue = fieldValues(metaField.PropertyName).CurrentValue
                            If Not value.IsDBNull Then insert.Values.Add(metaField.ColumnName, New Constant(value.Value))
                        End If
                    Next

                    insert.Execute()

                ' For a Guid key the id is generated here rather than by the database, so it can
                ' be returned to the caller.
                Case MetaData.MetaType.Guid
                    For Each metaField As MetaData.MetaField In metaObject.MetaFields
                        ' The key field gets a new Guid, first checked against existing rows by
                        ' counting matches on the key column.
                        If metaField.PrimaryKey Then
                            'loop until unique guid is found (never happens?)
                            Dim newId As Guid = System.Guid.NewGuid
                            Dim selectStatement As DAL.SelectStatementBase = Connection.CreateSelect()
                            selectStatement.Select.AddCount()
                            selectStatement.From.Add(metaObject.PhysicalName)
                            selectStatement.Where.And(New ConditionEqual(pk.ColumnName, New Constant(newId.ToString.ToUpper)))
                            ' The count is parsed from its text, so any numeric type the driver
                            ' returns is accepted.
                            Dim count As Object = selectStatement.ExecuteScalar(0)
                            While Integer.Parse(count.ToString) > 0
                                newId = System.Guid.NewGuid
                                selectStatement = Connection.CreateSelect()
                                selectStatement.Select.AddCount()
                                selectStatement.From.Add(metaObject.PhysicalName)
                                selectStatement.Where.And(New ConditionEqual(pk.ColumnName, New Constant(newId.ToString.ToUpper)))
                            End While
                            ' The new id goes both into the insert and into the key's
                            ' OriginalValue, so the caller learns it without reading the row back.
                            insert.Values.Add(metaField.ColumnName, New Constant(newId.ToString.ToUpper))
                            fieldValues(pk.PropertyName).OriginalValue = _
                                New BLL.OptionalGuid(newId)
                        ElseIf metaField.Type = MetaData.MetaType.Guid Then
                            'can't send nulls if string in db not null
                            Dim value As BLL.IOptionalValue = fieldValues(metaField.PropertyName).CurrentValue
                            If Not value.IsDBNull Then _
                                insert.Values.Add(metaField.ColumnName, _
                                New Constant(value.Value.ToString.ToUpper))
                        ElseIf metaField.Type <> MetaData.MetaType.AutoNumber AndAlso _
                               metaField.Type <> MetaData.MetaType.Timestamp Then
                            Dim value As BLL.IOptionalValue = fieldValues(metaField.PropertyName).CurrentValue
                            If Not value.IsDBNull Then insert.Values.Add(metaField.ColumnName, New Constant(value.Value))
                        End If
                    Next

                    insert.Execute()

                Case Else
                    MyBase.Create(metaObject, fieldValues)
            End Select

            ' CURRVAL read from DUAL returns the value the session's last NEXTVAL produced, which
            ' the insert above just used for the key.
            If pk.Type = MetaData.MetaType.AutoNumber Then
                Dim selectStatement As DAL.SelectStatementBase = Connection.CreateSelect()
                selectStatement.Select.Add(New Expression(GetSequenceName(metaObject)).Add(New Keyword(".CURRVAL")))
                selectStatement.From.Add("DUAL")
                ' Convert.ToInt32 throws OverflowException once the sequence value exceeds
                ' Int32.MaxValue.
                fieldValues(pk.PropertyName).OriginalValue = _
                    New BLL.OptionalInt(Convert.ToInt32(selectStatement.ExecuteScalar(0)))
            End If

        End Sub

        ''' <summary>
        ''' Selects every column of the row whose key equals id, upper-casing a Guid id to match how
        ''' Create stores it.
        ''' </summary>
        Public Overrides Sub Read(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection, ByVal id As BLL.IOptionalValue)

            Dim selectStatement As SelectStatementBase = Connection.CreateSelect()
            selectStatement.Select.AddAstrix()
            selectStatement.From.Add(metaObject.PhysicalName)
            Dim pk As MetaData.MetaField = metaObject.MetaFields.GetPrimaryKey
            If pk.Type = MetaData.MetaType.Guid Then
                selectStatement.Where.And(New ConditionEqual(pk.ColumnName, New Constant(id.Value.ToString.ToUpper)))
            Else
                selectStatement.Where.And(New ConditionEqual(pk.ColumnName, New Constant(id.Value)))
            End If

            Dim reader As IDataReader
            reader = selectStatement.ExecuteDataReader

            Try
            ' Only the first row is read, and only fields flagged DisplayNameInTable are
            ' initialised from it.
            If reader.Read() Then
                For Each metaField As MetaData.MetaField In metaObject.MetaFields
                    If metaField.DisplayNameInTable Then
                        ' Columns are found by name through GetOrdinal, which throws if the result
                        ' has no column with that name.
                        fieldValues(metaField.PropertyName).Initialize(reader.GetValue(reader.GetOrdinal(metaField.ColumnName)))
                    End If
                Next
            Else
                reader.Close()
                ' A missing row raises BLLRecordNotFoundException naming the object's logical name
                ' and the id requested.
                Throw New BLL.BLLRecordNotFoundException(String.Format("{0} with ID {1} not found", _
                    metaObject.LogicalName, id))
            End If

            Finally
                reader.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Returns the affected row count, or 1 without touching the database when no field is
        ''' dirty.
        ''' </summary>
        Public Overrides Function Update(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection) As Integer
            Dim hasChanges As Boolean = False

            Dim updateStatement As UpdateStatementBase = Connection.CreateUpdate()
            updateStatement.TableName = metaObject.PhysicalName
            For Each metaField As MetaData.MetaField In metaObject.MetaFields
                ' AutoNumber fields are never updated; every other dirty field goes into the SET
                ' list.
                If metaField.Type <> MetaData.MetaType.AutoNumber AndAlso fieldValues(metaField.PropertyName).IsDirty Then
                    hasChanges = True
                    If metaField.Type = MetaData.MetaType.Guid Then
                        updateStatement.Set.Add(metaField.ColumnName, New Constant(fieldValues(metaField.PropertyName).CurrentValue.Value.ToString.ToUpper))
                    Else
                        updateStatement.Set.Add(metaField.ColumnName, New Constant(fieldValues(metaField.PropertyName).CurrentValue.Value))
                    End If
                End If
            Next
            If Not hasChanges Then Return 1
            Dim metaField1 As MetaData.MetaField
            ' Optimistic locking matches every field's original value except LongVarChar fields,
            ' including clean fields and the key, so the update only hits the row if none of those
            ' columns has changed.
            If metaObject.LockType = MetaData.LockTypes.Optimistic Then
                For Each metaField As MetaData.MetaField In metaObject.MetaFields
                    If metaField.Type <> MetaData.MetaType.LongVarChar Then
                        If metaField.Type = MetaData.MetaType.Guid Then
                            updateStatement.Where.And(New ConditionEqual(metaField.ColumnName, New Constant(fieldValues(metaField.PropertyName).OriginalValue.Value.ToString.ToUpper)))
                        Else
                            updateStatement.Where.And(New ConditionEqual(metaField.ColumnName, New Constant(fieldValues(metaField.PropertyName).OriginalValue.Value)))
                        End If
                    End If
                Next
            Else
                ' Other lock types match on the original key, and Timestamp locking adds each
                ' Timestamp field's original value.
                metaField1 = metaObject.MetaFields.GetPrimaryKey
                If metaField1.Type = MetaData.MetaType.Guid Then
                    updateStatement.Where.And(New ConditionEqual(metaField1.ColumnName, New Constant(fieldValues(metaField1.PropertyName).OriginalValue.Value.ToString.ToUpper)))
                Else
                    updateStatement.Where.And(New ConditionEqual(metaField1.ColumnName, New Constant(fieldValues(metaField1.PropertyName).OriginalValue.Value)))
                End If

                If metaObject.LockType = MetaData.LockTypes.Timestamp Then
                    For Each metaField As MetaData.MetaField In metaObject.MetaFields
                        If metaField.Type = MetaData.MetaType.Timestamp Then _
                            updateStatement.Where.And(New ConditionEqual(metaField.ColumnName, New Constant(fieldValues(metaField.PropertyName).OriginalValue.Value)))
                    Next
                End If

            End If

            Dim rowCount As Integer = updateStatement.Execute
            ' Original values are refreshed only when exactly one row changed; if a lock condition
            ' matched nothing, rowCount is 0 and the object keeps the values it compared on.
            If rowCount = 1 Then
                For Each fieldValue As BLL.FieldValue In fieldValues
                    fieldValue.OriginalValue = fieldValue.CurrentValue
                Next
            End If
            Return rowCount
        End Function

        ''' <summary>
        ''' Deletes by the key's original value only, without the lock conditions Update applies,
        ''' and returns the affected row count.
        ''' </summary>
        Public Overrides Function Delete(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection) As Integer
            Dim deleteStatement As DeleteStatementBase = Connection.CreateDelete()
            deleteStatement.TableName = metaObject.PhysicalName
            Dim metaField As MetaData.MetaField = metaObject.MetaFields.GetPrimaryKey
            If metaField.Type = MetaData.MetaType.Guid Then
                deleteStatement.Where.And(New ConditionEqual(metaField.ColumnName, New Constant(fieldValues(metaField.PropertyName).OriginalValue.Value.ToString.ToUpper)))
            Else
                deleteStatement.Where.And(New ConditionEqual(metaField.ColumnName, New Constant(fieldValues(metaField.PropertyName).OriginalValue.Value)))
            End If
            Return deleteStatement.Execute()
        End Function
    End Class
End Namespace
