' Defines a text template field with a multi-line flag, plus a subclass whose constructor sets the
' data type to multi-line text. Equality and hashing defer to the base field.
Namespace TemplateManagement
Public Class OcrTemplateTextField
    Inherits PELMEVEL.TemplateManagement.OcrTemplateField

    Private m_bIsMultiLine As Boolean
    Public Property IsMultiLine() As Boolean
        Get
            Return m_bIsMultiLine
        End Get
        Set(ByVal Value As Boolean)
            m_bIsMultiLine = Value
        End Set
    End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return MyBase.Equals(obj)
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function
End Class

Public Class OcrTemplateMultilineTextField
    Inherits PELMEVEL.TemplateManagement.OcrTemplateTextField

    ''' <summary>
    ''' Only the data type is set here; IsMultiLine keeps its default False unless assigned.
    ''' </summary>
    Public Sub New()
        MyBase.FieldDataType = OcrFieldDataType.MultiLineText
    End Sub
End Class
End Namespace
