' A serializable pair of strings in which Name is a property over a private field and Value is a
' public field.
Namespace Windows.Forms
    <Serializable()> _
    Public Class StringSetting
        Private _name As String
        Public Value As String

        Public Sub New(ByVal name As String, ByVal value As String)
            Me.Name = name
            Me.Value = value
        End Sub

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property
    End Class
End Namespace
