' Type converter attached to OptionalDecimal; it advertises conversion from Decimal, String or
' DBNull. ConvertFrom always uses the Object constructor. So DBNull gives null, a numeric string
' goes to Convert.ToDecimal, and "" throws FormatException instead of becoming null.
Imports System.ComponentModel

Namespace Converters
Public Class OptionalDecimalConverter
    Inherits TypeConverter

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        Dim result As Boolean
        result = sourceType Is GetType(Decimal) Or sourceType Is GetType(String)
        If result = False Then
            result = sourceType Is GetType(System.DBNull)
        End If
        Return result
    End Function

    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        Dim result As Object = Nothing
        result = New BLL.OptionalDecimal(value)
        Return result
    End Function
End Class

End Namespace
