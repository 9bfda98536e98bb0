' An OcrTemplateField whose constructor fixes its data type to Image and its field type to
' ImageField; Equals and GetHashCode defer unchanged to the base class.
Imports PELMEVEL.Common

Namespace TemplateManagement
    ''' <summary>
    ''' image field
    ''' </summary>
    Public Class OcrTemplateImageField
        Inherits OcrTemplateField

        Public Sub New()
            Me.FieldDataType = OcrFieldDataType.Image
            Me.FieldType = OcrFieldType.ImageField
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return MyBase.Equals(obj)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return MyBase.GetHashCode()
        End Function

    End Class

End Namespace
