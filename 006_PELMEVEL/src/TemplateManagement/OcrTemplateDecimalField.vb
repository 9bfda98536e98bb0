' Template field whose constructor marks its data type as decimal; equality and hashing defer
' unchanged to the base field.
Namespace TemplateManagement
Public Class OcrTemplateDecimalField
    Inherits PELMEVEL.TemplateManagement.OcrTemplateField

    Public Sub New()
        MyBase.FieldDataType = OcrFieldDataType.Decimal
    End Sub
     
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return MyBase.Equals(obj)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function
End Class
End Namespace
