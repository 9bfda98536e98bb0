' An image-type template field whose one addition is its constructor; equality and hashing stay as
' the base defines them.
Namespace WebScan.TemplateManagement
Public Class OcrTemplateImageField
    Inherits OcrTemplateField

    Public Sub New()
        MyBase.New()
        ' These are set after the base constructor, so they replace whatever it assigned.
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
