' Converter for OptionalBytes that advertises Byte(), String and DBNull sources. ConvertFrom hands
' the value to the OptionalBytes Object constructor, which keeps DBNull as null and casts anything
' else to Byte().
Option Explicit On
Imports System.ComponentModel

Namespace Converters
	Public Class OptionalBytesConverter
		Inherits TypeConverter

		Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
			CanConvertFrom = (sourceType Is GetType(Byte()) OrElse sourceType Is GetType(String) OrElse sourceType Is GetType(DBNull))
		End Function

		Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object
			ConvertFrom = Nothing
			Return New PELMEVEL.BLL.OptionalBytes(value)
		End Function

	End Class

End Namespace
