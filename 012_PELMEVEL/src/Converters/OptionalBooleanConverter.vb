' Lets TypeDescriptor-based code build an OptionalBoolean: CanConvertFrom accepts only Boolean
' sources, and ConvertFrom passes the value to the Object constructor, which also maps DBNull to
' null.
Option Explicit On
Imports System.ComponentModel

Namespace Converters
	Public Class OptionalBooleanConverter
		Inherits TypeConverter

		Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
			CanConvertFrom = (sourceType Is GetType(Boolean))
		End Function

		Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object
			ConvertFrom = Nothing
			Return New PELMEVEL.BLL.OptionalBoolean(value)
		End Function

	End Class

End Namespace
