Imports System.ComponentModel

Namespace Converters

	''' <summary>
	''' Converts Guid, String and DBNull values to BLL.OptionalGuid for component-model type
	''' conversion.
	''' </summary>
	Public Class OptionalGuidConverter : Inherits TypeConverter

#Region "Constructors"

		''' <summary>
		''' Constructor.
		''' </summary>
		Public Sub New()
			' Do nothing...
		End Sub		'New

#End Region

#Region "Classes"

		''' <summary>
		''' Indicates whether a value can be converted to a native type.
		''' </summary>
		Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
			' Check for a Guid type.
			Dim b As Boolean = (sourceType Is GetType(Guid)) OrElse (sourceType Is GetType(String))
			' DBNull is accepted as well, so a null database value can be converted.
			If Not b Then b = (sourceType Is GetType(DBNull))
			Return b
		End Function		'CanConvertFrom

		''' <summary>
		''' Converts values to a native type.
		''' </summary>
		Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
			Dim o As Object = Nothing
			' Context and culture are ignored. Any value is passed to the OptionalGuid
			' constructor, even a type that CanConvertFrom rejects.
			o = New BLL.OptionalGuid(value)
			Return o
		End Function		'ConvertFrom

#End Region

	End Class		'OptionalGuidConverter

End Namespace
