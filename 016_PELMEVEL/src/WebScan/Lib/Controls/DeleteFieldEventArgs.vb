' Carries, as event data, the identifier of the field to delete; the identifier is fixed at
' construction and read back through a read-only property.
Namespace WebScan.Lib.Controls

    Public Class DeleteFieldEventArgs
        Inherits EventArgs

        Private _fieldId As String

        Public Sub New(ByVal fieldId As String)
            _fieldId = fieldId
        End Sub

        Public ReadOnly Property FieldId() As String
            Get
                Return _fieldId
            End Get
        End Property

    End Class

End Namespace
