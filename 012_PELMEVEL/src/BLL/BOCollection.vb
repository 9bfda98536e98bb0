' Keeps a bindable list of business objects of one type for data binding. Each item's
' PropertyChanged is raised again as an ItemChanged ListChanged event. The CollectionBase hooks
' raise ItemAdded, ItemDeleted and Reset and keep the handlers attached or detached. Existing
' objects removed from the list are kept in RemovedItems so they can be deleted later. AddNew
' creates a new instance of the stored type, and ITypedList describes that type's bindable
' properties.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports PELMEVEL.MetaData
Imports PELMEVEL.DAL

Namespace BLL
    Public Class BOCollection
        Inherits CollectionBase
        Implements ITypedList, IBindingList, IListSource

        Private _metaObject As MetaObject
        ''' <summary>
        ''' Must be a BOBase subclass with a public parameterless constructor, because AddNew
        ''' creates it by reflection with no arguments.
        ''' </summary>
        Private _boType As Type

        Public Sub New(ByVal metaObject As MetaObject, ByVal boType As Type)
            _metaObject = metaObject
            _boType = boType
        End Sub

        ''' <summary>
        ''' List.Add triggers OnInsertComplete, which raises ItemAdded. The handler is attached
        ''' after that, so changes made later are forwarded.
        ''' </summary>
        Public Overridable Function Add(ByVal bo As BOBase) As Integer
            Dim index As Integer = List.Add(bo)
            AddHandler bo.PropertyChanged, AddressOf PropertyChanged
            Return index
        End Function

        Default Public Overridable Property Item(ByVal index As Integer) As BOBase
            Get
                Return CType(List(index), BOBase)
            End Get
            Set(ByVal value As BOBase)
                List(index) = value
            End Set
        End Property

        ''' <summary>
        ''' A linear scan that returns the first match, or Nothing. The comparison uses the Id's
        ''' Equals. For example, an OptionalInt Id of 5 matches an OptionalInt(5) and also a boxed
        ''' Integer 5.
        ''' </summary>
        Public Overridable Function GetItemById(ByVal id As IOptionalValue) As BOBase
            For Each bo As BOBase In List
                If bo.Id.Equals(id) Then
                    Return bo
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Shadows, not Overrides: calls made through CollectionBase or IList reach the base
        ''' RemoveAt; RemovedItems tracking is done in OnRemoveComplete, so every path records it.
        ''' </summary>
        Public Shadows Sub RemoveAt(ByVal index As Integer)
            MyBase.RemoveAt(index)
        End Sub

        ''' <summary>
        ''' The object must be in the list. IndexOf returns -1 otherwise, and RemoveAt(-1) throws.
        ''' </summary>
        Public Shadows Sub Remove(ByVal bo As BOBase)
            RemoveAt(IndexOf(bo))
        End Sub

        ''' <summary>
        ''' List.IndexOf compares with the item's Equals method.
        ''' </summary>
        Public Overloads Function Contains(ByVal value As BOBase) As Boolean
            Return IndexOf(value) > -1
        End Function


        Public Function IndexOf(ByVal value As BOBase) As Integer
            Return List.IndexOf(value)
        End Function

        Public Function GetBOType() As Type
            Return _boType
        End Function

        Public Function GetMetaObject() As MetaObject
            Return _metaObject
        End Function

        ''' <summary>
        ''' Filled only by OnRemoveComplete, and only with objects that are Existing. Nothing in
        ''' this class clears it.
        ''' </summary>
        Private _removedItems As New ArrayList()
        Public ReadOnly Property RemovedItems() As ArrayList
            Get
                Return _removedItems
            End Get
        End Property

        ''' <summary>
        ''' An empty or null input gives an empty collection. Bindable(False) properties are
        ''' skipped. A property whose type lies in Constants.PropertyTypeNamespace is wrapped with
        ''' the MetaField named like the property.
        ''' </summary>
        Protected Function GetPropertyDescriptorCollection(ByVal properties As PropertyDescriptorCollection) As PropertyDescriptorCollection
            If properties Is Nothing OrElse properties.Count = 0 Then
                Return New PropertyDescriptorCollection(Nothing)
            End If
            Dim l As New ArrayList
            For Each pd As PropertyDescriptor In properties
                If (Not pd.Attributes.Matches(New Attribute() {New BindableAttribute(False)})) Then
                    If pd.PropertyType.Namespace = Constants.PropertyTypeNamespace Then
                        l.Add(BOPropertyDescriptor.GetProperty(pd, _metaObject.MetaFields(pd.Name)))
                    Else
                        l.Add(pd)
                    End If
                End If
            Next
            Return New PropertyDescriptorCollection(CType(l.ToArray(GetType(PropertyDescriptor)), PropertyDescriptor()))
        End Function

        Public Event ListChanged As ListChangedEventHandler Implements IBindingList.ListChanged
        Protected Overridable Sub OnListChanged(ByVal ev As ListChangedEventArgs)
            RaiseEvent ListChanged(Me, ev)
        End Sub

        ''' <summary>
        ''' The index comes from List.IndexOf(sender), so an item that is not in the list reports
        ''' -1.
        ''' </summary>
        Protected Overridable Sub PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
            OnListChanged(New ListChangedEventArgs(ListChangedType.ItemChanged, List.IndexOf(sender)))
        End Sub

#Region "IBindingList Interface"

        ''' <summary>
        ''' Indexing, sorting and searching are not supported. These members do nothing or return
        ''' fixed values, and Find always returns 0.
        ''' </summary>
        Private Sub AddIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.AddIndex
        End Sub

        Private Sub ApplySort(ByVal [property] As PropertyDescriptor, ByVal direction As ListSortDirection) Implements IBindingList.ApplySort
        End Sub

        Private Function Find(ByVal [property] As PropertyDescriptor, ByVal key As Object) As Integer Implements IBindingList.Find
            Return 0
        End Function

        Private Sub RemoveSort() Implements IBindingList.RemoveSort
        End Sub

        ''' <summary>
        ''' Going through Add attaches the handler and raises ItemAdded. The new object is not
        ''' Existing, so removing it later does not put it into RemovedItems.
        ''' </summary>
        Private Function AddNew() As Object Implements IBindingList.AddNew
            Dim bo As BOBase = CType(_boType.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, New Object() {}), BOBase)
            Add(bo)
            Return bo
        End Function

        Private Sub RemoveIndex(ByVal [property] As PropertyDescriptor) Implements IBindingList.RemoveIndex
        End Sub

        Private ReadOnly Property AllowNew() As Boolean Implements IBindingList.AllowNew
            Get
                Return True
            End Get
        End Property

        Private ReadOnly Property SortProperty() As PropertyDescriptor Implements IBindingList.SortProperty
            Get
                Return Nothing
            End Get
        End Property

        Private ReadOnly Property SupportsSorting() As Boolean Implements IBindingList.SupportsSorting
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property IsSorted() As Boolean Implements IBindingList.IsSorted
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property AllowRemove() As Boolean Implements IBindingList.AllowRemove
            Get
                Return True
            End Get
        End Property

        Private ReadOnly Property SupportsSearching() As Boolean Implements IBindingList.SupportsSearching
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property SortDirection() As ListSortDirection Implements IBindingList.SortDirection
            Get
                Return ListSortDirection.Ascending
            End Get
        End Property

        Private ReadOnly Property SupportsChangeNotification() As Boolean Implements IBindingList.SupportsChangeNotification
            Get
                Return True
            End Get
        End Property

        Private ReadOnly Property AllowEdit() As Boolean Implements IBindingList.AllowEdit
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Returning the collection itself, with ContainsListCollection set to False, makes binding
        ''' use this list directly.
        ''' </summary>
        Public Function GetList() As System.Collections.IList Implements IListSource.GetList
            Return Me
        End Function

        Public ReadOnly Property ContainsListCollection() As Boolean Implements IListSource.ContainsListCollection
            Get
                Return False
            End Get
        End Property

#End Region

#Region "ITypedList Interface"

        ''' <summary>
        ''' listAccessors is ignored. The properties always describe _boType.
        ''' </summary>
        Private Function GetItemProperties(ByVal listAccessors() As PropertyDescriptor) As PropertyDescriptorCollection Implements ITypedList.GetItemProperties
            Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(_boType)
            Return GetPropertyDescriptorCollection(props)
        End Function

        Private Function GetListName(ByVal listAccessors() As PropertyDescriptor) As String Implements ITypedList.GetListName
            Return _boType.Name & Constants.PropertyTypeSuffix
        End Function

#End Region

#Region "CollectionBase Events"

        ''' <summary>
        ''' CollectionBase.Clear does not call OnRemoveComplete for each item, so handlers are
        ''' detached here. Cleared items are not added to RemovedItems.
        ''' </summary>
        Protected Overrides Sub OnClear()
            For Each o As Object In InnerList
                Dim bo As BOBase = TryCast(o, BOBase)
                If bo IsNot Nothing Then
                    RemoveHandler bo.PropertyChanged, AddressOf PropertyChanged
                End If
            Next
        End Sub

        Protected Overrides Sub OnClearComplete()
            ' ListChangedEvent is the event's hidden backing field. It is Nothing when no one has
            ' subscribed.
            If ListChangedEvent IsNot Nothing Then
                Dim e As New ListChangedEventArgs(ListChangedType.Reset, -1, -1)
                RaiseEvent ListChanged(Me, e)
            End If
        End Sub

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            If ListChangedEvent IsNot Nothing Then
                Dim e As New ListChangedEventArgs(ListChangedType.ItemAdded, index, -1)
                RaiseEvent ListChanged(Me, e)
            End If
        End Sub

        ''' <summary>
        ''' Only objects that already exist in the database are recorded. A new object that was
        ''' never saved needs no delete.
        ''' </summary>
        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            ' Keep removed BOs to delete them later
            Dim removedBo As BOBase = TryCast(value, BOBase)
            If removedBo IsNot Nothing Then
                RemoveHandler removedBo.PropertyChanged, AddressOf PropertyChanged
                If removedBo.Existing Then
                    _removedItems.Add(removedBo)
                End If
            End If
            If ListChangedEvent IsNot Nothing Then
                Dim e As New ListChangedEventArgs(ListChangedType.ItemDeleted, index, -1)
                RaiseEvent ListChanged(Me, e)
            End If
        End Sub

        ''' <summary>
        ''' Moves the handler from the replaced object to the new one. If the new object is not yet
        ''' Existing, ItemAdded is raised; otherwise ItemChanged is raised.
        ''' </summary>
        Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            Dim oldBo As BOBase = TryCast(oldValue, BOBase)
            If oldBo IsNot Nothing Then
                RemoveHandler oldBo.PropertyChanged, AddressOf PropertyChanged
            End If
            Dim newBo As BOBase = TryCast(newValue, BOBase)
            If newBo IsNot Nothing Then
                AddHandler newBo.PropertyChanged, AddressOf PropertyChanged
            End If
            If ListChangedEvent IsNot Nothing Then
                Dim bo As BOBase = TryCast(newValue, BOBase)
                If Not bo.Existing Then
                    Dim e As New ListChangedEventArgs(ListChangedType.ItemAdded, index, -1)

                    RaiseEvent ListChanged(Me, e)
                Else
                    Dim e As New ListChangedEventArgs(ListChangedType.ItemChanged, index, -1)

                    RaiseEvent ListChanged(Me, e)
                End If
            End If
        End Sub

#End Region

    End Class
End Namespace
