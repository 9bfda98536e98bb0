' Presents a business object's optional-value property to data binding and property editors as its
' plain underlying type. Caption, category and description come from the field's metadata.
' GetProperty reads the wrapper's "Value" property to find that underlying type and copies that
' type's attributes. It then calls the full constructor, which settles which concrete wrapper to
' create on writes. Reads go through BOBase.Item by name and unwrap the value. Writes build a new
' wrapper by reflection and assign it to the named property. Change notification uses the object's
' Changed event.
Imports PELMEVEL.MetaData
Imports PELMEVEL.BLL

Namespace BLL

Public Class BOPropertyDescriptor
    Inherits System.ComponentModel.PropertyDescriptor
    Private _optionalType As Type
    Private _baseType As Type
    Private _meta As MetaField
    Private _componentType As Type

    ''' <summary>
    ''' Example: for a property typed OptionalDecimal, the type of "Value" is Decimal. The
    ''' descriptor therefore reports Decimal and carries Decimal's attributes, so editors treat the
    ''' field as a plain Decimal.
    ''' </summary>
    Public Shared Function GetProperty(ByVal p As System.ComponentModel.PropertyDescriptor, _
            ByVal metaField As Metadata.MetaField) As BOPropertyDescriptor

        Dim baseType As System.Type = _
            p.PropertyType.GetProperty("Value").PropertyType
        Dim attributes As New ArrayList( _
            System.ComponentModel.TypeDescriptor.GetAttributes( _
            baseType))
        Return New BOPropertyDescriptor(p, _
            CType(attributes.ToArray(GetType(Attribute)), Attribute()), _
            p.PropertyType, baseType, metaField)

    End Function

    Protected Sub New(ByVal descr As System.ComponentModel.MemberDescriptor)
        MyBase.New(descr)
    End Sub

    Protected Sub New(ByVal descr As System.ComponentModel.MemberDescriptor, _
            ByVal attrs() As System.Attribute)
        MyBase.New(descr, attrs)
    End Sub

    Protected Sub New(ByVal name As String, ByVal attrs() As System.Attribute)
        MyBase.New(name, attrs)
    End Sub

    Protected Sub New(ByVal descr As System.ComponentModel.MemberDescriptor, _
           ByVal attrs() As System.Attribute, _
           ByVal optionalType As Type, ByVal baseType As Type, _
           ByVal metaField As Metadata.MetaField)
        MyBase.New(descr, attrs)
        ' An interface-typed property has no constructor to call in SetValue, so a concrete
        ' wrapper is picked from the metadata type. For example, MetaType.Date picks
        ' OptionalDateTime, and VarChar, Char and LongVarChar all pick OptionalString. Any other
        ' metadata type throws ArgumentException naming the property.
        If optionalType.IsInterface Then
            Select Case metaField.Type
                Case MetaType.Guid
                    optionalType = GetType(OptionalGuid)
                Case MetaType.Decimal
                    optionalType = GetType(OptionalDecimal)
                Case MetaType.Boolean
                    optionalType = GetType(OptionalBoolean)
                Case MetaType.Date
                    optionalType = GetType(OptionalDateTime)
                Case MetaType.VarChar, MetaType.Char, MetaType.LongVarChar
                    optionalType = GetType(OptionalString)
                Case MetaType.AutoNumber, MetaType.Integer
                    optionalType = GetType(OptionalInt)
                Case Else
                    Throw New ArgumentException("Invalid field type in MetaField, " _
                        & metaField.PropertyName)
            End Select
        End If
        Me._optionalType = optionalType
        Me._baseType = baseType
        Me._meta = metaField
        ' ComponentType is only known when the source descriptor is a PropertyDescriptor;
        ' otherwise it stays Nothing.
        Dim propDescr As System.ComponentModel.PropertyDescriptor = _
            TryCast(descr, System.ComponentModel.PropertyDescriptor)
        If propDescr IsNot Nothing Then
            Me._componentType = propDescr.ComponentType
        End If
    End Sub

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return Me._meta.DisplayEdit.Caption
        End Get
    End Property

    ''' <summary>
    ''' A category of Nothing in the metadata falls back to the base category; an empty string is
    ''' returned as it is.
    ''' </summary>
    Public Overrides ReadOnly Property Category() As String
        Get
            Dim grpName As String = Me._meta.DisplayEdit.Category
            If grpName Is Nothing Then
                Return MyBase.Category
            Else
                Return grpName
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return Me._meta.DisplayEdit.Description
        End Get
    End Property

    ''' <summary>
    ''' The converter belongs to the underlying type, so a Decimal field is edited with Decimal's
    ''' converter, not OptionalDecimalConverter.
    ''' </summary>
    Public Overrides ReadOnly Property Converter() As System.ComponentModel.TypeConverter
        Get
            Return System.ComponentModel.TypeDescriptor.GetConverter( _
                Me._baseType)
        End Get
    End Property

    ''' <summary>
    ''' Reset is not supported: CanResetValue answers False, ResetValue throws, and
    ''' ShouldSerializeValue also answers False.
    ''' </summary>
    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return False
    End Function

    Public Overrides Sub ResetValue(ByVal component As Object)
        Throw New NotSupportedException
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return Me._componentType
        End Get
    End Property


    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return Me._baseType
        End Get
    End Property

    ''' <summary>
    ''' The component's public property with this descriptor's name is found by reflection. If there
    ''' is none, propertyInfo is Nothing and the assignment throws. Any exception is rethrown
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal component As Object, _
        ByVal value As Object)

        Try
            Dim propertyInfo As System.Reflection.PropertyInfo = _
                component.GetType.GetProperty(Me.Name)
            Dim obj As Object
            ' The wrapper is built through a constructor found by reflection, taking a single
            ' parameter of the wrapper type. The raw value passed in becomes its argument.
            obj = Me._optionalType.GetConstructor( _
                New Type() {Me._optionalType}).Invoke( _
                New System.Object() {value})
            propertyInfo.SetValue(component, obj, Nothing)
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Example: an OptionalDecimal holding 5 returns a boxed 5, and a null one returns
    ''' DBNull.Value. Any exception, such as a component that is not a BOBase or an unknown field
    ''' name, makes the method return Nothing.
    ''' </summary>
    Public Overrides Function GetValue(ByVal component As Object) As Object
        Try
            Dim bo As BOBase = CType(component, BOBase)
            Dim optionValue As IOptionalValue = bo.Item(Me.Name)
            Return optionValue.Value
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Handlers attach to the object-wide Changed event rather than a per-property one. A component
    ''' that is not a BOBase throws InvalidCastException.
    ''' </summary>
    Public Overrides Sub AddValueChanged(ByVal component As Object, ByVal handler As System.EventHandler)
        AddHandler CType(component, BOBase).Changed, handler
    End Sub

    Public Overrides Sub RemoveValueChanged(ByVal component As Object, ByVal handler As System.EventHandler)
        RemoveHandler CType(component, BOBase).Changed, handler
    End Sub

End Class

End Namespace
