' Converter for OptionalString that accepts String and DBNull sources. ConvertFrom uses the Object
' constructor, so blank or whitespace-only text comes back as a null OptionalString.
Option Explicit On
Imports System.ComponentModel

Namespace Converters
	Public Class OptionalStringConverter
		Inherits TypeConverter

		Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
			CanConvertFrom = (sourceType Is GetType(String) OrElse sourceType Is GetType(DBNull))
		End Function

		Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object
			ConvertFrom = Nothing
			Return New PELMEVEL.BLL.OptionalString(value)
		End Function

	End Class

End Namespace
