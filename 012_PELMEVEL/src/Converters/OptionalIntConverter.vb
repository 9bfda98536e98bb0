' Converter for OptionalInt that accepts Integer, String and DBNull sources. It passes the value
' unchanged to the OptionalInt constructor taking Object, which does the actual interpretation.
Imports System.ComponentModel

Namespace Converters
	Public Class OptionalIntConverter
		Inherits TypeConverter

		Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
			CanConvertFrom = (sourceType Is GetType(Integer) OrElse sourceType Is GetType(String) OrElse sourceType Is GetType(DBNull))
		End Function

		Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object
			ConvertFrom = Nothing
			Return New PELMEVEL.BLL.OptionalInt(value)
		End Function

	End Class

End Namespace
