Imports System.Reflection

Namespace DAL

  Public MustInherit Class CrudBase
    ' Interacts with the connection
    Protected Sub New()
    End Sub

    Public Sub New(ByVal connection As ConnectionBase)
      mConnection = connection
    End Sub

    Private mConnection As ConnectionBase
    Public Overridable ReadOnly Property Connection() As ConnectionBase
      Get
        Return Me.mConnection
      End Get
    End Property

    ' simply call the underlying connection's corresponding methods
    Public Overridable Sub OpenConnection()
      mConnection.OpenConnection()
    End Sub

    Public Overridable Sub CloseConnection()
      mConnection.CloseConnection()
    End Sub

    ''' <summary>
    ''' Every field of metaObject needs an entry in fieldValues keyed by its PropertyName.
    ''' </summary>
    Public Overridable Sub Create(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection)

      ' Uses the metaObject to build the sql dml to create a record
      Dim insert As InsertStatementBase
      insert = mConnection.CreateInsert()
      insert.TableName = metaObject.PhysicalName

      For Each field As MetaData.MetaField In metaObject.MetaFields
        ' AutoNumber and Timestamp columns are never inserted.
        If field.Type <> MetaData.MetaType.AutoNumber And field.Type <> MetaData.MetaType.Timestamp Then
          Dim ovalue As BLL.IOptionalValue
          ovalue = fieldValues(field.PropertyName).CurrentValue

          ' DBNull values are left out, so those columns get their database default or NULL.
          If Not ovalue.IsDBNull Then
            insert.Values.Add(field.ColumnName, New Constant(ovalue.Value))
          End If
        End If

      Next
      insert.Execute()

      ' As after an update, the saved values become the originals the next update checks against
      For Each item As BLL.FieldValue In fieldValues
        item.OriginalValue = item.CurrentValue
      Next
    End Sub

    Public Overridable Sub Read(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection, ByVal id As BLL.IOptionalValue)
      ' Uses the metaObject to build the sql to read a record
      Dim selectStatement As SelectStatementBase = Me.mConnection.CreateSelect()

      selectStatement.Select.AddAstrix()
      selectStatement.From.Add(metaObject.PhysicalName)

      ' for now limit on the prmary
      Dim pk As MetaData.MetaField = metaObject.MetaFields.GetPrimaryKey
      ' Filters on the primary key only. id.Value is sent as a parameter.
      selectStatement.Where.And(New ConditionEqual(pk.ColumnName, New Constant(id.Value)))

      ' Execute the command
      Dim reader As IDataReader = selectStatement.ExecuteDataReader()

      ' Only the first row is read.
      If reader.Read Then
        ' Determine the field values in use
        For Each [field] As MetaData.MetaField In metaObject.MetaFields
          If [field].DisplayNameInTable Then
            ' Try for that columname the value
            Try
              ' A field whose column is missing, or whose value fails to initialize, keeps its
              ' current value.
              fieldValues.Item([field].PropertyName).Initialize(reader.GetValue(reader.GetOrdinal([field].ColumnName)))
            Catch
              ' Don't set then
            End Try
          End If
        Next

        ' Close the reader
        reader.Close()
      Else
        ' Close the reader
        reader.Close()
        ' problem, throw a not found error
        Throw New BLL.BLLRecordNotFoundException(String.Format("{0} with ID {1} not found", metaObject.LogicalName, id))
      End If
    End Sub

#Region "Read bypassing PMapping - OP"
    Public Overridable Function ReadDataTable(ByVal metaObject As MetaData.MetaObject) As DataTable
      ' Uses the metaObject to build the sql to read the records
      Dim selectStatement As SelectStatementBase = Me.mConnection.CreateSelect()
      selectStatement.Select.AddAstrix()
      selectStatement.From.Add(metaObject.PhysicalName)

      Return selectStatement.ExecuteDataTable
    End Function

    Public Overridable Function ReadDataTable(ByVal metaObject As MetaData.MetaObject, ByVal orderby As SortBase) As DataTable
      ' Uses the metaObject to build the sql to read the records
      Dim selectStatement As SelectStatementBase = Me.mConnection.CreateSelect()

      selectStatement.Select.AddAstrix()
      selectStatement.From.Add(metaObject.PhysicalName)
      ' Passes True where the overload below takes desc, so this orders the same as that overload
      ' with desc = True.
      selectStatement.OrderBy.Add(orderby, True)

      Return selectStatement.ExecuteDataTable
    End Function

    Public Overridable Function ReadDataTable(ByVal metaObject As MetaData.MetaObject, ByVal orderby As SortBase, ByVal desc As Boolean) As DataTable
      ' Uses the metaObject to build the sql to read the records
      Dim selectStatement As SelectStatementBase = Me.mConnection.CreateSelect()

      selectStatement.Select.AddAstrix()
      selectStatement.From.Add(metaObject.PhysicalName)
      selectStatement.OrderBy.Add(orderby, desc)

      Return selectStatement.ExecuteDataTable
    End Function

    Public Overridable Function ReadDataTable(ByVal metaObject As MetaData.MetaObject, ByVal where As ConditionBase) As DataTable
      ' Uses the metaObject to build the sql to read the records
      Dim selectStatement As SelectStatementBase = Me.mConnection.CreateSelect()

      selectStatement.Select.AddAstrix()
      selectStatement.From.Add(metaObject.PhysicalName)
      selectStatement.Where.And(where)

      Return selectStatement.ExecuteDataTable
    End Function

    Public Overridable Function ReadDataTable(ByVal metaObject As MetaData.MetaObject, ByVal where As ConditionBase, ByVal orderby As SortBase) As DataTable
      ' Uses the metaObject to build the sql to read the records
      Dim selectStatement As SelectStatementBase = Me.mConnection.CreateSelect()

      selectStatement.Select.AddAstrix()
      selectStatement.From.Add(metaObject.PhysicalName)
      selectStatement.Where.And(where)
      ' Passes True where the overload below takes desc, so this orders the same as that overload
      ' with desc = True.
      selectStatement.OrderBy.Add(orderby, True)

      Return selectStatement.ExecuteDataTable
    End Function

    Public Overridable Function ReadDataTable(ByVal metaObject As MetaData.MetaObject, ByVal where As ConditionBase, ByVal orderby As SortBase, ByVal desc As Boolean) As DataTable
      ' Uses the metaObject to build the sql to read the records
      Dim selectStatement As SelectStatementBase = Me.mConnection.CreateSelect()

      selectStatement.Select.AddAstrix()
      selectStatement.From.Add(metaObject.PhysicalName)
      selectStatement.Where.And(where)
      selectStatement.OrderBy.Add(orderby, desc)

      Return selectStatement.ExecuteDataTable
    End Function

#End Region

    ''' <summary>
    ''' boType must have a constructor that takes one IDataReader argument. Each row becomes one
    ''' object added to collection.
    ''' </summary>
    Public Overridable Sub ReadAll(ByVal metaObject As MetaData.MetaObject, ByVal boType As Type, ByVal where As ConditionBase, ByVal collection As BLL.BOCollection)
      ' Uses the metaObject to build the sql to read the records
      Dim selectStatement As SelectStatementBase = Me.mConnection.CreateSelect()

      selectStatement.Select.AddAstrix()

      ' just use the tbl name for now.
      selectStatement.From.Add(metaObject.PhysicalName)
      ' With no condition, every row of the table is read.
      If Not where Is Nothing Then
        selectStatement.Where.And(where)
      End If

      Using reader As IDataReader = selectStatement.ExecuteDataReader()
        Dim BO As BLL.BOBase
        Do While reader.Read()
          ' Create a new Object of the given type from the reader and add it to the collection
          BO = CType(boType.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, New Object() {reader}), BLL.BOBase)

          collection.Add(BO)

        Loop
        reader.Close()

      End Using

    End Sub


    Public Overridable Function Update(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection) As Integer

      'Dirty Fields are set for Update
      Dim dirty As Boolean = False

      ' Use the metaObject to determinte the "dirty fields"
      Dim updateStmt As UpdateStatementBase
      updateStmt = mConnection.CreateUpdate()

      updateStmt.TableName = metaObject.PhysicalName

      For Each field As MetaData.MetaField In metaObject.MetaFields
        ' GET RID OF AUTONUMBER
        If field.Type <> MetaData.MetaType.AutoNumber And fieldValues(field.PropertyName).IsDirty Then
          dirty = True
          updateStmt.[Set].Add(field.ColumnName, New Constant(fieldValues(field.PropertyName).CurrentValue.Value))
        End If
      Next

      ' Nothing to update
      If Not dirty Then
        ' Nothing dirty counts as success and returns 1 without touching the database.
        Return 1
      End If

      Dim pk As MetaData.MetaField

      ' Every non-LongVarChar field, the key included, must still hold its original value. A row
      ' changed since it was read matches nothing, and the update returns 0.
      If metaObject.LockType = MetaData.LockTypes.Optimistic Then
        ' Optimistic lock: check all (Can get expensive)
        For Each field As MetaData.MetaField In metaObject.MetaFields
          ' for all other fields except text
          If field.Type <> MetaData.MetaType.LongVarChar Then
            updateStmt.Where.And(New ConditionEqual(field.ColumnName, New Constant(fieldValues(field.PropertyName).OriginalValue.Value)))
          End If
        Next
      Else
        ' Only check primary key field + time stamp
        ' Assumes all tables have PK
        pk = metaObject.MetaFields.GetPrimaryKey
        ' Filters on the original key value, so a key changed in this update still finds the
        ' stored row.
        updateStmt.Where.And(New ConditionEqual(pk.ColumnName, New Constant(fieldValues(pk.PropertyName).OriginalValue.Value)))

        ' Timestamps field (only one of those, only required for client server/sql server)
        If metaObject.LockType = MetaData.LockTypes.Timestamp Then
          For Each field As MetaData.MetaField In metaObject.MetaFields
            If field.Type = MetaData.MetaType.Timestamp Then
              updateStmt.Where.And(New ConditionEqual(field.ColumnName, New Constant(fieldValues(field.PropertyName).OriginalValue.Value)))
            End If
          Next
        End If
      End If

      ' Execute the command. If one record was affected
      ' it means OK. Otherwise there was a concurrency problem
      Dim result As Integer = updateStmt.Execute()

      ' Original values are refreshed only when exactly one row was updated. On any other count
      ' the old originals are kept.
      If result = 1 Then
        ' transfer the current field values to the original
        ' and this ensures the entire record is now saved
        For Each item As BLL.FieldValue In fieldValues
          item.OriginalValue = item.CurrentValue
        Next

      End If

      Return result


    End Function

    Public Overridable Function Delete(ByVal metaObject As MetaData.MetaObject, ByVal fieldValues As BLL.FieldValueCollection) As Integer

      ' Uses the metaObject to build the sql dml to delete a record
      Dim deleteStmt As DeleteStatementBase = Me.mConnection.CreateDelete()

      deleteStmt.TableName = metaObject.PhysicalName
      ' The key's original value is used, so a key edited in memory still deletes the stored row.
      Dim pk As MetaData.MetaField = metaObject.MetaFields.GetPrimaryKey

      ' only required to load the primary key from the db
      deleteStmt.Where.And(New ConditionEqual(pk.ColumnName, New Constant(fieldValues(pk.PropertyName).OriginalValue.Value)))
      Return deleteStmt.Execute()
    End Function

    ''' <summary>
    ''' where is passed unchanged to the statement's Where.
    ''' </summary>
    Public Overridable Function Delete(ByVal metaObject As MetaData.MetaObject, ByVal where As ConditionBase) As Integer

      ' Uses the metaObject to build the sql dml to delete records
      Dim deleteStmt As DeleteStatementBase = Me.mConnection.CreateDelete()

      deleteStmt.TableName = metaObject.PhysicalName
      deleteStmt.Where.And(where)
      Return deleteStmt.Execute()
    End Function
  End Class
End Namespace
