' Keeps one manager per business-object type and serves as the entry point for reading, finding,
' creating and deleting its records. Assigning MetaObject registers the manager in a shared table
' under the metadata's physical name, where GetManager finds it, and every other member
' dereferences MetaObject, so it must be set first. Reads and deletes go to a CrudBase, either
' MetaObject.Crud or one the caller passes. Single objects are built by reflection through
' constructors of the managed type, and FindWhere lets the CrudBase fill a collection it creates.
Imports System
Imports System.Collections
Imports System.Reflection
Imports PELMEVEL.DAL
Imports PELMEVEL.MetaData

Namespace BLL

Public Class BOManager

    ''' <summary>
    ''' Shared across all managers and keyed by PhysicalName; only the MetaObject setter adds
    ''' entries.
    ''' </summary>
    Private Shared _objectList As New Hashtable

    ''' <summary>
    ''' A Hashtable yields Nothing for an unknown key, so an unregistered name returns Nothing
    ''' rather than throwing.
    ''' </summary>
    Public Shared Function GetManager(ByVal physicalName As String) As BOManager
        Return CType(_objectList(physicalName), BOManager)
    End Function

    ''' <summary>
    ''' This overload leaves _collectionType Nothing, so FindWhere uses a plain BOCollection.
    ''' </summary>
    Sub New(ByVal type As Type)
        Me._type = type
    End Sub

    ''' <summary>
    ''' collectionType needs a parameterless constructor and must derive from BOCollection, because
    ''' FindWhere creates it and casts it by reflection.
    ''' </summary>
    Sub New(ByVal type As Type, ByVal collectionType As Type)
        Me._type = type
        Me._collectionType = collectionType
    End Sub

    Private _metaObject As MetaObject

    Public Property MetaObject() As MetaObject
        Get
            Return _metaObject
        End Get
        Set(ByVal value As MetaObject)
            _metaObject = value
            ' Hashtable.Add throws on a duplicate key, so a second manager for the same physical
            ' name fails, as does assigning the same metadata twice; a Nothing value fails on
            ' PhysicalName before anything is stored.
            _objectList.Add(_metaObject.PhysicalName, Me)
        End Set
    End Property

    Public Overridable Function GetMetaFieldDisplayList(ByVal name As String) As MetaFieldDisplayList
        ' Any exception, including one from an unset MetaObject, is swallowed and reported as
        ' Nothing.
        Try
            Return Me.MetaObject.MetaFields(name).DisplayList
        Catch
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Overloads without a crud argument read through MetaObject.Crud; each twin that takes crud
    ''' runs the same call on the given CrudBase.
    ''' </summary>
    Public Overridable Function GetDataTable(ByVal where As ConditionBase) As DataTable
        Return Me.MetaObject.Crud.ReadDataTable(Me.MetaObject, where)
    End Function

    Public Overridable Function GetDataTable(ByVal where As ConditionBase, ByVal crud As CrudBase) As DataTable
        Return crud.ReadDataTable(Me.MetaObject, where)
    End Function

    Public Overridable Function GetDataTable(ByVal where As ConditionBase, ByVal orderby As SortBase) As DataTable
        Return Me.MetaObject.Crud.ReadDataTable(Me.MetaObject, where, orderby)
    End Function

    Public Overridable Function GetDataTable(ByVal where As ConditionBase, ByVal orderby As SortBase, ByVal crud As CrudBase) As DataTable
        Return crud.ReadDataTable(Me.MetaObject, where, orderby)
    End Function

    Public Overridable Function GetDataTable(ByVal where As ConditionBase, ByVal orderby As SortBase, ByVal desc As Boolean) As DataTable
        Return Me.MetaObject.Crud.ReadDataTable(Me.MetaObject, where, orderby, desc)
    End Function

    Public Overridable Function GetDataTable(ByVal where As ConditionBase, ByVal orderby As SortBase, ByVal desc As Boolean, ByVal crud As CrudBase) As DataTable
        Return crud.ReadDataTable(Me.MetaObject, where, orderby, desc)
    End Function

    Public Overridable Function GetDataTable(ByVal obParams As ArrayList) As DataTable
        Return Me.MetaObject.Crud.ReadDataTable(Me.MetaObject)
    End Function

    Public Overridable Function GetDataTable(ByVal obParams As ArrayList, ByVal crud As CrudBase) As DataTable
        Return crud.ReadDataTable(Me.MetaObject)
    End Function

    Public Overridable Function GetDataTable() As DataTable
        Return Me.MetaObject.Crud.ReadDataTable(Me.MetaObject)
    End Function

    Public Overridable Function GetDataTable(ByVal crud As CrudBase) As DataTable
        Return crud.ReadDataTable(Me.MetaObject)
    End Function

    Public Overridable Function GetDataTable(ByVal orderby As SortBase) As DataTable
        Return Me.MetaObject.Crud.ReadDataTable(Me.MetaObject, orderby)
    End Function

    Public Overridable Function GetDataTable(ByVal orderby As SortBase, ByVal crud As CrudBase) As DataTable
        Return crud.ReadDataTable(Me.MetaObject, orderby)
    End Function

    Public Overridable Function GetDataTable(ByVal orderby As SortBase, ByVal desc As Boolean) As DataTable
        Return Me.MetaObject.Crud.ReadDataTable(Me.MetaObject, orderby, desc)
    End Function

    Public Overridable Function GetDataTable(ByVal orderby As SortBase, ByVal desc As Boolean, ByVal crud As CrudBase) As DataTable
        Return crud.ReadDataTable(Me.MetaObject, orderby, desc)
    End Function

    Public Overridable Function CreateNew() As BOBase
        ' Uses the parameterless constructor of the managed type; a missing constructor, an
        ' exception inside it or a result that is not a BOBase all return Nothing.
        Try
            Return CType(_type.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, New Object() {}), BOBase)
        Catch
            Return Nothing
        End Try
    End Function

    Public Overridable Function CreateNew(ByVal crud As CrudBase) As BOBase
        Try
            Return CType(_type.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, New Object() {crud}), BOBase)
        Catch
            Return Nothing
        End Try
    End Function

    Private _collectionType As Type
    Private _type As Type

    Public Overridable Function FindId(ByVal id As IOptionalValue) As BOBase
        ' The managed type's constructor that takes the key performs the lookup. InvokeMember
        ' wraps whatever that constructor throws in a TargetInvocationException, and only a
        ' wrapped BLLRecordNotFoundException becomes Nothing, so other errors, including a missing
        ' constructor, propagate.
        Try
            ' The wrapper is unwrapped, so the constructor receives id.Value, not the
            ' IOptionalValue.
            Return CType(_type.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, New Object() {id.Value}), BOBase)
        Catch e As TargetInvocationException When TypeOf e.InnerException Is BLLRecordNotFoundException
            Return Nothing
        End Try
    End Function

    Public Overridable Function FindId(ByVal id As IOptionalValue, ByVal crud As CrudBase) As BOBase
        Try
            Return CType(_type.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, New Object() {id.Value, crud}), BOBase)
        Catch e As TargetInvocationException When TypeOf e.InnerException Is BLLRecordNotFoundException
            Return Nothing
        End Try
    End Function

    Public Overridable Function FindId(ByVal id As Object) As BOBase
        Try
            Return CType(_type.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, New Object() {id}), BOBase)
        Catch e As TargetInvocationException When TypeOf e.InnerException Is BLLRecordNotFoundException
            Return Nothing
        End Try
    End Function

    Public Overridable Function FindId(ByVal id As Object, ByVal crud As CrudBase) As BOBase
        Try
            Return CType(_type.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, New Object() {id, crud}), BOBase)
        Catch e As TargetInvocationException When TypeOf e.InnerException Is BLLRecordNotFoundException
            Return Nothing
        End Try
    End Function

    Public Overridable Function FindWhere(ByVal where As ConditionBase) As BOCollection
        Dim result As BOCollection
        ' With no collection type, a plain BOCollection is given the metadata and item type;
        ' otherwise the custom type is created, and errors here are not caught.
        If _collectionType Is Nothing Then
            result = New BOCollection(Me.MetaObject, _type)
        Else
            result = CType(_collectionType.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, New Object() {}), BOCollection)
        End If
        ' ReadAll fills result in place with objects of _type, which is why the collection is
        ' created before the call.
        Me.MetaObject.Crud.ReadAll(Me.MetaObject, Me._type, where, result)
        Return result
    End Function

    Public Overridable Function FindWhere(ByVal where As ConditionBase, ByVal crud As CrudBase) As BOCollection
        Dim result As BOCollection
        If Me._collectionType Is Nothing Then
            result = New BOCollection(Me.MetaObject, Me._type)
        Else
            result = CType(Me._collectionType.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, New Object() {}), BOCollection)
        End If
        crud.ReadAll(Me.MetaObject, Me._type, where, result)
        Return result
    End Function

    Public Overridable Function DeleteWhere(ByVal where As ConditionBase) As Integer
        Return Me.MetaObject.Crud.Delete(Me.MetaObject, where)
    End Function

    Public Overridable Function DeleteWhere(ByVal where As ConditionBase, ByVal crud As CrudBase) As Integer
        Return crud.Delete(Me.MetaObject, where)
    End Function

End Class

End Namespace
