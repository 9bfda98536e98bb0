''' <summary>
''' Names the BLL reads when it builds property descriptors for data binding.
''' </summary>
Friend NotInheritable Class Constants
    ' Namespace of the Optional* property types that are wrapped in a BOPropertyDescriptor.
    Friend Const BoNamespace As String = "PELMEVEL.BLL"
    Friend Const PropertyTypeNamespace As String = "PELMEVEL.BLL"
    ' ITypedList list name = BO type name & suffix.
    Friend Const PropertyTypeSuffix As String = "Collection"
End Class
