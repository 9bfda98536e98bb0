' Type converter attached to OptionalDateTime. It advertises conversion only from Date, but
' ConvertFrom passes any value through the Object constructor. So a non-date value gives a null
' instance instead of an error.
Imports System.ComponentModel

Namespace Converters

Public Class OptionalDateTimeConverter
    Inherits TypeConverter

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        Dim result As Boolean
        result = sourceType Is GetType(Date)
        Return result
    End Function

    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        Dim result As Object = Nothing
        result = New BLL.OptionalDateTime(value)
        Return result
    End Function

End Class

End Namespace
