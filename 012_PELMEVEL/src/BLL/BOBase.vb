' Holds one record's field values as described by a MetaObject, and persists it through a
' CrudBase. The values come from a data reader, a DataRow or a Crud read by id, or they start as
' defaults, with Guid fields getting a fresh Guid. Save and Delete validate the record and then
' call the Crud. If the connection already has an open transaction, the first call snapshots the
' Existing flag and the original values and listens for commit or rollback. A rollback restores
' that snapshot. Each field value change is raised again as PropertyChanged and Changed. The
' IDataErrorInfo members report the field exceptions. The ICustomTypeDescriptor members wrap
' selected properties in BOPropertyDescriptor.
Imports System.Reflection
Imports System.Text
Imports System.ComponentModel
Imports PELMEVEL.MetaData
Imports PELMEVEL.DAL

Namespace BLL
    Public MustInherit Class BOBase
        Implements IDataErrorInfo
        Implements ICustomTypeDescriptor

        Public Event PropertyChanged As PropertyChangedHandler
        Public Event Changed As EventHandler
        Public Event Deleted As EventHandler
        Public Event Saved As EventHandler

        ''' <summary>
        ''' True once the record has been loaded or saved. Save uses it to choose between Update and
        ''' Create, and Delete does nothing while it is False.
        ''' </summary>
        Private _existing As Boolean
        ''' <summary>
        ''' Set by Backup and cleared by the commit and rollback handlers. While it is True, a
        ''' second Save or Delete in the same transaction does not overwrite the first snapshot.
        ''' </summary>
        Private _inTransaction As Boolean

        Private _fieldValues As FieldValueCollection
        Private _metaObject As MetaObject

        ''' <summary>
        ''' The crud is stored on the MetaObject rather than on this object. Later calls to Save()
        ''' and Delete() without a crud argument use it.
        ''' </summary>
        Public Sub New(ByVal metaObject As MetaObject, ByVal crud As CrudBase)
            Me.New(metaObject)
            _metaObject.Crud = crud
        End Sub

        ''' <summary>
        ''' Every MetaField's ColumnName must be a column of the current reader row, because
        ''' GetOrdinal throws when the name is missing. Loaded rows are marked Existing so that Save
        ''' issues an Update.
        ''' </summary>
        Public Sub New(ByVal metaObject As MetaObject, ByVal reader As System.Data.IDataReader)
            Me.New(metaObject)

            For Each mf As MetaField In metaObject.MetaFields
                Me.FieldValues(mf.PropertyName).Initialize(reader.GetValue(reader.GetOrdinal(mf.ColumnName)))
            Next
            _metaObject = metaObject
            Me.Existing = True
        End Sub

        ''' <summary>
        ''' Same as the reader constructor, except that the value is indexed straight from the row
        ''' by column name.
        ''' </summary>
        Public Sub New(ByVal metaObject As MetaObject, ByVal drow As System.Data.DataRow)
            Me.New(metaObject)

            For Each mf As MetaField In metaObject.MetaFields
                Me.FieldValues(mf.PropertyName).Initialize(drow(mf.ColumnName))
            Next
            _metaObject = metaObject
            Me.Existing = True
        End Sub

        ''' <summary>
        ''' Reads the row through MetaObject.Crud into the default field values built by the base
        ''' constructor. If Read throws, the exception propagates and the object is never returned.
        ''' </summary>
        Public Sub New(ByVal metaObject As MetaObject, ByVal id As IOptionalValue)
            Me.New(metaObject)
            _metaObject.Crud.Read(_metaObject, Me.FieldValues, id)
            Me.Existing = True
        End Sub

        ''' <summary>
        ''' The given crud is used for this Read only and is not stored, so a later parameterless
        ''' Save or Delete goes through MetaObject.Crud.
        ''' </summary>
        Public Sub New(ByVal metaObject As MetaObject, ByVal id As IOptionalValue, ByVal crud As CrudBase)
            Me.New(metaObject)
            crud.Read(_metaObject, Me.FieldValues, id)
            Me.Existing = True
        End Sub

        ''' <summary>
        ''' Every other constructor chains here first, so each MetaField always has a FieldValue
        ''' that is wired to CurrentValueChanged before any loading happens.
        ''' </summary>
        Public Sub New(ByVal metaObject As MetaObject)
            _metaObject = metaObject
            _fieldValues = New FieldValueCollection
            For Each field As MetaField In _metaObject.MetaFields
                Dim fv As FieldValue = Nothing
                If field.Type = MetaType.Guid Then
                    fv = New FieldValue(field, Guid.NewGuid())
                Else
                    fv = New FieldValue(field, field.DefaultValue)
                End If
                AddHandler fv.CurrentValueChanged, AddressOf Me.CurrentValueChanged
                _fieldValues.Add(fv)
            Next
            Me.Existing = False
        End Sub

        ''' <summary>
        ''' The snapshot is taken before the SQL runs. If the transaction rolls back, Restore sets
        ''' Existing back to True.
        ''' </summary>
        Public Overridable Sub Delete()
            If Existing Then
                If _metaObject.Crud.Connection.IsTransactionOpen And _
                        Me._inTransaction = False Then
                    Backup()
                End If
                _metaObject.Crud.Delete(_metaObject, FieldValues)
                Me.Existing = False
                OnDeleted()
            End If
        End Sub

        ''' <summary>
        ''' _backupCrud is set before Backup runs, so Backup subscribes to this crud's connection
        ''' and not to MetaObject.Crud's connection.
        ''' </summary>
        Public Overridable Sub Delete(ByVal crud As CrudBase)
            If Existing Then
                If crud.Connection.IsTransactionOpen And _
                        Me._inTransaction = False Then
                    _backupCrud = crud
                    Backup()
                End If
                crud.Delete(_metaObject, FieldValues)
                Me.Existing = False
                OnDeleted()
            End If
        End Sub

        <Bindable(False), Browsable(False)> _
        Public Property Existing() As Boolean
            Get
                Return _existing
            End Get
            Set(ByVal value As Boolean)
                _existing = value
            End Set
        End Property

        Protected ReadOnly Property FieldValues() As FieldValueCollection
            Get
                Return _fieldValues
            End Get
        End Property

        ''' <summary>
        ''' The primary-key MetaField gives the field name. The getter goes through Item, while the
        ''' setter writes CurrentValue directly without the reflection path.
        ''' </summary>
        Public Property Id() As IOptionalValue
            Get
                Return Me.Item(_metaObject.MetaFields.GetPrimaryKey.PropertyName)
            End Get
            Set(ByVal value As IOptionalValue)
                _fieldValues(_metaObject.MetaFields.GetPrimaryKey.PropertyName).CurrentValue = value
            End Set
        End Property

        <Bindable(False)> _
        Public ReadOnly Property MetaObject() As MetaObject
            Get
                Return _metaObject
            End Get
        End Property

        Protected Sub OnDeleted()
            RaiseEvent Deleted(Me, New EventArgs())
        End Sub

        Protected Sub OnSaved()
            RaiseEvent Saved(Me, New EventArgs())
        End Sub

        ''' <summary>
        ''' Validate runs first, so field errors throw BLLException before any backup or SQL
        ''' happens.
        ''' </summary>
        Public Overridable Sub Save()
            Validate()
            If MetaObject.Crud.Connection.IsTransactionOpen And _
                    Me._inTransaction = False Then
                Backup()
            End If
            If Existing Then
                ' An Update that affects zero rows is treated as a concurrency conflict, for
                ' example when the row was changed or deleted since it was read.
                If MetaObject.Crud.Update(_metaObject, FieldValues) = 0 Then
                    Throw New BLL.OptimisticLockingException("Record has been changed by other user.")
                End If
            Else
                ' Create fills in the key, for example an identity or a generated Guid. Existing
                ' is set only after Create returns without throwing.
                MetaObject.Crud.Create(_metaObject, FieldValues)
                Me.Existing = True
            End If
            OnSaved()
        End Sub

        Public Overridable Sub Save(ByVal crud As CrudBase)
            Validate()
            If crud.Connection.IsTransactionOpen And _
                    Me._inTransaction = False Then
                _backupCrud = crud
                Backup()
            End If
            If Existing Then
                If crud.Update(MetaObject, FieldValues) = 0 Then
                    Throw New BLL.OptimisticLockingException("Record has been changed by other user.")
                End If
            Else
                crud.Create(MetaObject, FieldValues)
                Me.Existing = True
            End If
            OnSaved()
        End Sub

        Protected ReadOnly Property TableName() As String
            Get
                Return _metaObject.PhysicalName
            End Get
        End Property

        Public Function GetOriginalValue(ByVal fieldName As String) As IOptionalValue
            Return FieldValues(fieldName).OriginalValue
        End Function

        ''' <summary>
        ''' The getter reads CurrentValue directly. The setter calls the public property named
        ''' fieldName on the concrete type by reflection, so any logic in that setter runs.
        ''' </summary>
        <Browsable(False)> _
        Default Public Property Item(ByVal fieldName As String) As IOptionalValue
            Get
                Return _fieldValues(fieldName).CurrentValue
            End Get
            Set(ByVal value As IOptionalValue)
                Try
                    [GetType]().InvokeMember(fieldName, BindingFlags.SetProperty Or BindingFlags.Public Or BindingFlags.Instance, Nothing, Me, New Object() {value})
                Catch ex As TargetInvocationException
                    ' Unwraps the reflection wrapper so that callers see the exception the
                    ' property setter actually threw.
                    Throw ex.InnerException
                End Try
            End Set
        End Property

        Public Sub Undo()
            _fieldValues.Undo()
        End Sub

        ''' <summary>
        ''' Collects the message of every field that holds an Exception, one per line, and throws
        ''' them together in a single BLLException.
        ''' </summary>
        Public Overridable Sub Validate()
            Dim sb As New StringBuilder
            For Each fv As FieldValue In FieldValues
                If Not fv.Exception Is Nothing Then
                    sb.Append(fv.Exception.Message).Append(vbLf)
                End If
            Next
            If sb.Length > 0 Then
                Throw New BLLException(sb.ToString)
            End If
        End Sub

        Private _backupExisting As Boolean
        Private _backupCrud As CrudBase

        ''' <summary>
        ''' A new record has nothing in the database to restore, so original values are backed up
        ''' only when it already exists.
        ''' </summary>
        Protected Overridable Sub Backup()
            If _backupCrud Is Nothing Then
                _backupCrud = MetaObject.Crud
            End If
            AddHandler _backupCrud.Connection.TransactionCommitted, AddressOf CrudTransactionCommitted
            AddHandler _backupCrud.Connection.TransactionRollbacked, AddressOf CrudTransactionRollbacked
            _backupExisting = _existing
            If _backupExisting Then
                For Each fv As FieldValue In FieldValues
                    fv.BackupOriginalValue()
                Next
            End If
            _inTransaction = True
        End Sub

        ''' <summary>
        ''' For example, a new record that is saved inside a transaction which then rolls back
        ''' returns to Existing = False, so the next Save issues a Create again.
        ''' </summary>
        Protected Overridable Sub Restore()
            _existing = _backupExisting
            If _existing Then
                For Each fv As FieldValue In FieldValues
                    fv.RestoreOriginalValue()
                Next
            End If
        End Sub

        ''' <summary>
        ''' Detaches from both events and clears _backupCrud, so the next transaction can back up
        ''' again against whichever crud is used then.
        ''' </summary>
        Protected Overridable Sub CrudTransactionCommitted(ByVal sender As Object, ByVal e As EventArgs)
            RemoveHandler _backupCrud.Connection.TransactionCommitted, AddressOf CrudTransactionCommitted
            RemoveHandler _backupCrud.Connection.TransactionRollbacked, AddressOf CrudTransactionRollbacked
            _backupCrud = Nothing
            _inTransaction = False
        End Sub

        ''' <summary>
        ''' Runs the detach step first, then restores the snapshot.
        ''' </summary>
        Protected Overridable Sub CrudTransactionRollbacked(ByVal sender As Object, ByVal e As EventArgs)
            CrudTransactionCommitted(sender, e)
            Restore()
        End Sub

        ''' <summary>
        ''' The sender is the FieldValue, and its Name is reported as the changed property name.
        ''' </summary>
        Protected Overridable Sub CurrentValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(CType(sender, FieldValue).Name))
            RaiseEvent Changed(Me, New EventArgs())
        End Sub

#Region " IDataErrorInfo Members "

        ''' <summary>
        ''' Returns the combined Validate message, or an empty string when no field holds an
        ''' exception.
        ''' </summary>
        Private ReadOnly Property Error_() As String Implements System.ComponentModel.IDataErrorInfo.Error
            Get
                Try
                    Validate()
                Catch ex As Exception
                    Return ex.Message
                End Try
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' columnName is used as the key into the field values, so it must match a field's property
        ''' name.
        ''' </summary>
        Private ReadOnly Property ColumnError(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
            Get
                If _fieldValues(columnName).Exception Is Nothing Then
                    Return String.Empty
                End If
                Return _fieldValues(columnName).Exception.Message
            End Get
        End Property

#End Region

#Region " ICustomTypeDescriptor Members "

        Private Function GetConverter() As System.ComponentModel.TypeConverter Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter
            Return Nothing
        End Function

        Private Function GetEvents(ByVal attributes() As System.Attribute) As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
            Return New EventDescriptorCollection(Nothing)
        End Function

        Private Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
            Return New EventDescriptorCollection(Nothing)
        End Function

        Private Function GetComponentName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName
            Return Nothing
        End Function

        Private Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner
            Return Me
        End Function

        Private Function GetAttributes() As System.ComponentModel.AttributeCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes
            Return New AttributeCollection(Nothing)
        End Function

        ''' <summary>
        ''' The attributes argument is ignored. Properties marked Bindable(False), such as Existing
        ''' and MetaObject, are dropped. A property whose type lies in Constants.BoNamespace is
        ''' wrapped together with the MetaField of the same name, so that MetaField must exist.
        ''' </summary>
        Private Function GetProperties(ByVal attributes() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
            Dim l As New ArrayList
            For Each pd As PropertyDescriptor In TypeDescriptor.GetProperties([GetType]())
                If (Not pd.Attributes.Matches(New Attribute() {New BindableAttribute(False)})) Then
                    If pd.PropertyType.Namespace = Constants.BoNamespace Then
                        l.Add(BOPropertyDescriptor.GetProperty(pd, _metaObject.MetaFields(pd.Name)))
                    Else
                        l.Add(pd)
                    End If
                End If
            Next
            Return New PropertyDescriptorCollection(CType(l.ToArray(GetType(PropertyDescriptor)), PropertyDescriptor()))
        End Function

        Private Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
            Return Me.GetProperties(Nothing)
        End Function

        Private Function GetEditor(ByVal editorBaseType As System.Type) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetEditor
            Return Nothing
        End Function

        Private Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultProperty
            Return Nothing
        End Function

        Private Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultEvent
            Return Nothing
        End Function

        Private Function GetClassName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName
            Return Nothing
        End Function

#End Region

    End Class
End Namespace
