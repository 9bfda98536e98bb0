Imports PELMEVEL.Tools
Imports PELMEVEL.Config


Namespace TemplateManagement

#Region "OcrTemplateNumericField"

	''' <summary>
	''' This class defines a numeric field for an ocr template mask.
	''' </summary>
	''' <remarks></remarks>
	Public Class OcrTemplateNumericField
		Inherits OcrTemplateField

		''' <summary>
		''' Creates a new instance of type OcrTemplateNumericField.
		''' </summary>
		''' <remarks></remarks>
		Public Sub New()
			'A numeric field can contain numeric data only
			Me.FieldDataType = OcrFieldDataType.Numeric
		End Sub

		''' <summary>
		''' No fields are added here, so equality and hashing stay those of OcrTemplateField.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			Return MyBase.Equals(obj)
		End Function

		Public Overrides Function GetHashCode() As Integer
			Return MyBase.GetHashCode()
		End Function
	End Class

#End Region

End Namespace
