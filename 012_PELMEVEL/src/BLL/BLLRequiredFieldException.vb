' A BLLException that carries, besides its message, the MetaField it refers to in a public field
' that callers can read.
Imports PELMEVEL.MetaData

Namespace BLL
    Public Class BLLRequiredFieldException
        Inherits BLLException

        Public MetaField As MetaField

        Public Sub New(ByVal message As String, ByVal metaField As MetaField)
            MyBase.New(message)
            Me.MetaField = metaField
        End Sub
    End Class
End Namespace
